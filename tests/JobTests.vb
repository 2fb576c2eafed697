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

    ' A click on an entry: the tick changes, then the entry is selected.
    Private Sub Tick(entry As String, ticked As Boolean)
        Form.CheckedListBox1.SelectedIndex = -1
        Form.CheckedListBox1.SetItemChecked(Form.CheckedListBox1.Items.IndexOf(entry), ticked)
        Form.CheckedListBox1.SelectedItem = entry
    End Sub

    <Fact>
    Public Sub StartListsBothRootsAndCategoryFolders()
        Assert.Equal({"Calc.lnk", "Paint.lnk", "WinRAR", "Word.lnk"}, Listed())
        Assert.Equal({"Word.lnk"}, Checked())
        Assert.Equal("Sorted", Form.ListBox1.Items(10))
    End Sub

    <Fact>
    Public Sub RenameCategoryAndRefusal()
        Directory.CreateDirectory(Path.Combine(Common, "Sorted"))
        Form.ListBox1.SelectedItem = "Sorted"
        Dim dialogs As New Dialogs("Утилиты", "OK", "Избранное", "OK")
        Form.IzmenitImyCategiry.PerformClick()
        Assert.Equal("Категория ""Утилиты"" уже существует", dialogs.Said(1))
        Form.IzmenitImyCategiry.PerformClick()
        Assert.True(Directory.Exists(Path.Combine(Common, "Избранное")) And File.Exists(Path.Combine(User, "Избранное", "Notes.lnk")))
        Assert.Equal({"Избранное", "Избранное"}, {Form.ListBox1.Items(10), Form.ListBox1.SelectedItem})
        Assert.Equal({"Notes.lnk"}, Checked())
        Form.Button5.PerformClick()
        Assert.Equal({"Избранное"}, File.ReadAllLines(Ini))
    End Sub

    <Fact>
    Public Sub ExecuteMovesEntries()
        Form.ListBox1.SelectedItem = "Sorted"
        Tick("Calc.lnk", True)
        Tick("WinRAR", True)
        Tick("Notes.lnk", False)
        Dim dialogs As New Dialogs("Yes", "OK")
        Form.Vypolnit.PerformClick()
        Assert.Equal("Выполнено", dialogs.Said(1))
        Assert.True(File.Exists(Path.Combine(Common, "Sorted", "Calc.lnk")) And File.Exists(Path.Combine(Common, "Sorted", "WinRAR", "WinRAR.lnk")))
        Assert.False(File.Exists(Path.Combine(Common, "Calc.lnk")) Or Directory.Exists(Path.Combine(Common, "WinRAR")))
        Assert.True(File.Exists(Path.Combine(User, "Notes.lnk")))
        Assert.False(Directory.Exists(Path.Combine(User, "Sorted")))
        Assert.True(Form.IsDisposed)
    End Sub
End Class
