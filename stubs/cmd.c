/* Stand-in for the Windows command interpreter, as J2Health's ReadBiosMemory runs it:
 * `cmd /c program arguments < input > output`. The words after /c are a program found on PATH
 * and its arguments; "<" and ">" give the next word as the program's standard input and output,
 * which cmd opens before it starts the program. */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    char *words[64];
    int i, n = 0;

    for (i = 1; i < argc && n < 63; i++) {
        if (i == 1 && strcasecmp(argv[i], "/c") == 0)
            continue;
        if (strcmp(argv[i], "<") == 0 && i + 1 < argc) {
            if (!freopen(argv[++i], "r", stdin))
                return perror(argv[i]), 1;
        } else if (strcmp(argv[i], ">") == 0 && i + 1 < argc) {
            if (!freopen(argv[++i], "w", stdout))
                return perror(argv[i]), 1;
        } else
            words[n++] = argv[i];
    }
    words[n] = NULL;
    if (n == 0)
        return 0;
    execvp(words[0], words);
    return perror(words[0]), 1;
}
