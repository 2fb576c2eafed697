' Lays out the two Start menu roots and ShOC.ini afresh inside the stand-in profile that
' stubs/windows-profile.sh makes, and refuses to touch them anywhere else.
Friend Module Profile
    Public ReadOnly Common As String = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Common Programs", Nothing)
    Public ReadOnly User As String = FileIO.SpecialDirectories.Programs
    Public ReadOnly Ini As String = Path.Combine(Environment.GetEnvironmentVariable("SystemRoot"), "ShOC.ini")

    ' Each entry is a path under "common/" or "user/"; one ending in "/" is a folder.
    Public Sub Lay(customCategories As String, ParamArray entries() As String)
        Dim inside = Directory.GetParent(Path.GetDirectoryName(Ini)).FullName & "/"
        If Common Is Nothing OrElse Not Common.StartsWith(inside) OrElse Not User.StartsWith(inside) Then
            Throw New InvalidOperationException("Run the tests through stubs/windows-profile.sh")
        End If
        For Each root In {Common, User}
            If Directory.Exists(root) Then Directory.Delete(root, True)
            Directory.CreateDirectory(root)
        Next
        File.WriteAllText(Ini, customCategories)
        For Each entry In entries
            Dim full = Path.Combine(If(entry.StartsWith("common/"), Common, User), entry.Substring(entry.IndexOf("/") + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(full))
            If Not entry.EndsWith("/") Then File.Create(full).Close()
        Next
    End Sub

    Public Function Shown() As Form1
        Dim form As New Form1
        form.Show()
        Return form
    End Function
End Module
