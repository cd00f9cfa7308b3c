/* Stand-in for DOS DEBUG, as J2Health's ReadBiosMemory runs it through the command interpreter:
 * `debug < script > dump`, commands from standard input, output to standard output. It carries
 * out r with a register name (the new value on the next line), d start end (in segment DS) and q.
 * Segment F000 holds the BIOS image file named by J2_BIOS_IMAGE; bytes past its end, and all
 * other memory, read as 00. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static unsigned char bios[0x10000];
static const char *reg_names[] = { "AX", "BX", "CX", "DX", "SP", "BP", "SI", "DI", "DS", "ES", "SS", "CS", "IP" };
static unsigned regs[13];

/* Reads a command line; the line typed is echoed with its CR, then CR LF. */
static int read_line(FILE *in, FILE *out, char *line, int size)
{
    if (!fgets(line, size, in))
        return 0;
    line[strcspn(line, "\r\n")] = 0;
    fprintf(out, "%s\r\r\n", line);
    return 1;
}

static unsigned char peek(unsigned segment, unsigned offset)
{
    unsigned long linear = ((unsigned long)segment << 4) + (offset & 0xFFFF);
    return linear >= 0xF0000 && linear < 0x100000 ? bios[linear - 0xF0000] : 0;
}

static void dump(FILE *out, unsigned long start, unsigned long end)
{
    unsigned long row, i;
    int j;

    for (row = start; row <= end; row += 16) {
        fprintf(out, "%04X:%04lX  ", regs[8], row);
        for (j = 0; j < 16; j++) {
            if (row + j <= end)
                fprintf(out, "%02X", peek(regs[8], row + j));
            else
                fputs("  ", out);
            if (j < 15)
                fputc(j == 7 && row + 8 <= end ? '-' : ' ', out);
        }
        fputs("   ", out);
        for (i = row; i < row + 16 && i <= end; i++)
            fputc(isprint(peek(regs[8], i)) ? peek(regs[8], i) : '.', out);
        fputs("\r\n", out);
    }
}

int main(void)
{
    FILE *in = stdin, *out = stdout, *image;
    const char *path = getenv("J2_BIOS_IMAGE");
    char line[256], *name;
    unsigned long start, end;
    int k;

    if (path) {
        if (!(image = fopen(path, "rb")))
            return perror(path), 1;
        fread(bios, 1, sizeof bios, image);
        fclose(image);
    }
    fputc('-', out);
    while (read_line(in, out, line, sizeof line)) {
        switch (tolower((unsigned char)line[0])) {
        case 'q':
            fclose(out);
            return 0;
        case 'r':
            for (name = line + 1; *name == ' '; name++)
                ;
            for (k = 0; k < 13 && strcasecmp(name, reg_names[k]) != 0; k++)
                ;
            if (k == 13) {
                fputs("^ Error\r\n", out);
                break;
            }
            fprintf(out, "%s %04X\r\n:", reg_names[k], regs[k]);
            if (read_line(in, out, line, sizeof line) && line[0])
                regs[k] = strtoul(line, NULL, 16) & 0xFFFF;
            break;
        case 'd':
            if (sscanf(line + 1, "%lx %lx", &start, &end) == 2 && start <= end && end <= 0xFFFF)
                dump(out, start, end);
            break;
        }
        fputc('-', out);
    }
    fclose(out);
    return 0;
}
