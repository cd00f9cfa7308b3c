' Identifies the terminal model from text in the BIOS memory area and opens that model's window,
' allowing only one running copy. Main takes a named mutex, then ReadBiosMemory dumps segment F000
' with the DOS debug tool into the shared contents string. CheckForJ2 searches contents for marker
' strings in a fixed order. The first hit sets model and Biosrev and picks the form; with no hit
' the program ends.
Imports System.Threading
Imports System.IO


Module Module1

	''' <summary>
	''' Holds one character per dumped byte. CheckForJ2 reads it, so ReadBiosMemory must run first.
	''' </summary>
	Dim contents As String = ""
    Dim version As String = "v1.0"

	Public model As String
	Public Biosrev As String
	Public lineread As String

	Public interval As Integer
	Public ft As Short


	'dll to read and write to parralel port
	Public Declare Function Inp Lib "inpout32.dll" Alias "Inp32" (ByVal PortAddress As Integer) As Integer

	Public Declare Sub Outp Lib "inpout32.dll" Alias "Out32" (ByVal PortAddress As Integer, ByVal Value As Integer)

	<STAThread()> _
	Public Sub Main()

		Dim m As New Mutex(False, "SINGLE_INSTANCE_APP_MUTEX")
		' A zero timeout means a copy that already holds the mutex makes this one quit at once.
		If m.WaitOne(0, False) = False Then
			m.Close()
			m = Nothing
			End
		End If

		ReadBiosMemory()

        ' The first match wins. 520EX and 520M2 also use Form560.
        If CheckForJ2("NORVORA-560 Bios Rev:", 22, 3) = True Then
            model = "560"
            Form560.Text = Form560.Text & " " & model & " " & version
            System.Windows.Forms.Application.Run(Form560)
        ElseIf CheckForJ2("BIOS VJ", 6, 6) = True Then
            model = "580"
            Form580.Text = Form580.Text & " " & model & " " & version
            System.Windows.Forms.Application.Run(Form580)
        ElseIf CheckForJ2("520EX ", 8, 3) = True Then
            model = "520EX"
            Form560.Text = Form560.Text & " " & model & " " & version
            System.Windows.Forms.Application.Run(Form560)
        ElseIf CheckForJ2("520M2 BIOS", 14, 4) = True Then
            model = "520M2"
            Form560.Text = Form560.Text & " " & model & " " & version
            System.Windows.Forms.Application.Run(Form560)
        ElseIf CheckForJ2("AMIBIOS", 14, 4) = True Then
            model = "650"
            Form650.Text = Form650.Text & " " & model & " " & version
            System.Windows.Forms.Application.Run(Form650)
        Else
            MsgBox("NOT A NORVORA TERMINAL")
            End
        End If
        ' Holds the mutex until the form closes; once collected, it would let a second copy start.
        GC.KeepAlive(m)

	End Sub

	Private Sub ReadBiosMemory()

		' Old files are removed so that a stale dump cannot be read as this run's output.
		If File.Exists("c:\j2temp.src") Then
			Kill("c:\j2temp.src")
		End If
		If File.Exists("c:\j2temp.xxx") Then
			Kill("c:\j2temp.xxx")
		End If

		Dim sw As New StreamWriter("c:\j2temp.src")
		' Debug sets DS to F000, dumps offsets 0 to FFFF, then quits.
		sw.WriteLine("rds")
		sw.WriteLine("f000")
		sw.WriteLine("d0 ffff") ' warmboot location
		sw.WriteLine("q")
		sw.Close()

        ' Waits for debug to exit so the dump file is complete before it is read. The command
        ' interpreter applies the redirections; a program started directly would not.
        Shell("cmd /c debug < c:\j2temp.src > c:\j2temp.xxx", AppWinStyle.Hide, True)

        Dim sr As New StreamReader("c:\j2temp.xxx")
        Dim carray(65535) As Char
        Dim Header(100) As Char
        Dim offset As Object

        sr.ReadBlock(Header, 1, 33)

        Try
            For offset = 0 To 1000000 Step 16
                ' Skips the characters before each line's 16-character text column, then stores
                ' that column at offset. Any exception ends the read.
                sr.ReadBlock(Header, 1, 63)
                sr.ReadBlock(carray, offset, 16)
            Next
        Catch ex As Exception
            sr.Close()
        End Try

        contents = New String(carray)

		If File.Exists("c:\j2temp.src") Then
			Kill("c:\j2temp.src")
		End If
		If File.Exists("c:\j2temp.xxx") Then
			Kill("c:\j2temp.xxx")
		End If
	End Sub

	Private Function CheckForJ2(ByVal what As String, ByVal jump As Byte, ByVal leng As Byte) As Boolean
		Dim strPosition As Long


		'Search the string
		strPosition = contents.IndexOf(what)

		'Position returns (-1) value if the substring is not found
		If strPosition = -1 Then
			Return False
		End If

		' IndexOf counts from 0 and Mid counts from 1. For example, "BIOS VJ" found at 100 with
		' jump 6 gives Mid start 106, which is the "V" at index 105.
		Biosrev = Mid(contents, strPosition + jump, leng)
		Return True
	End Function

End Module
