Imports Microsoft.Win32

Module Module2
    Public regKey As RegistryKey
    Public regSubKey As RegistryKey

    Public Function ReadFromRegistry(ByVal subkey, ByVal key) As String
        Dim ReadDirItem As String()


        regKey = Registry.LocalMachine
        regSubKey = regKey.OpenSubKey(subkey)

        Try
            ' GetValue returns Nothing when the value is absent.
            ReadFromRegistry = regSubKey.GetValue(key)
        Catch ex As Exception
            ReadDirItem(0) = regSubKey.GetValue(key)
            regKey.Close()

            Return ReadDirItem(0)
        End Try
        regKey.Close()
    End Function

    Public Sub WriteToRegistry(ByVal subkey, ByVal key, ByVal write_data)
        regKey = Registry.LocalMachine
        ' CreateSubKey creates the key if absent; writing under LocalMachine needs administrator
        ' rights.
        regSubKey = regKey.CreateSubKey(subkey)

        regSubKey.SetValue(key, write_data)
        regKey.Close()
    End Sub

    Public Function RegRead(ByVal key) As String
        ' All RegRead and RegWrite values live under this one key.
        RegRead = ReadFromRegistry("Hardware\Description\J2Health", key)
    End Function

    Public Sub RegWrite(ByVal key, ByVal write_data)
        WriteToRegistry("Hardware\Description\J2Health", key, write_data)
    End Sub

    Public Sub RegDel(ByVal subkey, ByVal key)
        regKey = Registry.LocalMachine
        regSubKey = regKey.CreateSubKey(subkey)

        ' False means a missing value is ignored rather than raising an error.
        regSubKey.DeleteValue(key, False)
        regKey.Close()
    End Sub
End Module
