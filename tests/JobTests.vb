Imports System.IO

' One test a job, through Form1 as the program shows it, inside the stand-in profile.
Public Class JobTests
    Implements IDisposable

    Private ReadOnly Form As Form1

    Public Sub New()
        Lay("Sorted" & vbCrLf, "common/Calc.lnk", "common/WinRAR/WinRAR.lnk", "common/Офисные/Word.lnk",
            "common/Startup/", "user/Paint.lnk", "user/Sorted/Notes.lnk")
        Form = Shown()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
    End Sub

    Private Function Listed() As String()
        Return Form.CheckedListBox1.Items.Cast(Of String)().ToArray()
    End Function

    Private Function Checked() As String()
        Return Form.CheckedListBox1.CheckedItems.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub StartListsBothRootsAndCategoryFolders()
        Assert.Equal({"Calc.lnk", "Paint.lnk", "WinRAR", "Word.lnk"}, Listed())
        Assert.Equal({"Word.lnk"}, Checked())
        Assert.Equal("Sorted", Form.ListBox1.Items(10))
    End Sub
End Class
