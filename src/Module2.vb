Imports Microsoft.Win32

Module Module2
    Public regKey As RegistryKey
    Public regSubKey As RegistryKey

    Public Function ReadFromRegistry(ByVal subkey, ByVal key) As String
        Dim ReadDirItem As String()


        regKey = Registry.LocalMachine
        regSubKey = regKey.OpenSubKey(subkey)

        Try
            ' GetValue returns Nothing when the value is absent; a missing subkey reads the same.
            If regSubKey IsNot Nothing Then ReadFromRegistry = regSubKey.GetValue(key)
        Catch ex As Exception
            ' A multi-string value is no String: its first item is returned.
            ReadDirItem = regSubKey.GetValue(key)
            regSubKey.Close()
            regKey.Close()

            Return ReadDirItem(0)
        End Try
        If regSubKey IsNot Nothing Then regSubKey.Close()
        regKey.Close()
    End Function

    Public Sub WriteToRegistry(ByVal subkey, ByVal key, ByVal write_data)
        regKey = Registry.LocalMachine
        ' CreateSubKey creates the key if absent; writing under LocalMachine needs administrator
        ' rights.
        regSubKey = regKey.CreateSubKey(subkey)

        regSubKey.SetValue(key, write_data)
        regSubKey.Close()
        regKey.Close()
    End Sub

    Public Function RegRead(ByVal key) As String
        ' All RegRead and RegWrite values live under this one key, which keeps them across a
        ' restart.
        RegRead = ReadFromRegistry("Software\J2Health", key)
    End Function

    Public Sub RegWrite(ByVal key, ByVal write_data)
        WriteToRegistry("Software\J2Health", key, write_data)
    End Sub

    Public Sub RegDel(ByVal subkey, ByVal key)
        regKey = Registry.LocalMachine
        regSubKey = regKey.OpenSubKey(subkey, True)

        ' A missing subkey or value is ignored rather than raising an error.
        If regSubKey IsNot Nothing Then
            regSubKey.DeleteValue(key, False)
            regSubKey.Close()
        End If
        regKey.Close()
    End Sub
End Module
