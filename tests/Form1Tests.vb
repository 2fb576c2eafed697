' Tests of Form1 as the program shows it, inside the stand-in profile.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance, so the constructor lays the profile afresh and shows a new
    ''' form before every test, and Dispose closes it after.
    ''' </summary>
    Private ReadOnly Form As Form1

    Public Sub New()
        ' The ini names one custom category, Sorted; shortcuts sit in both roots, one in the
        ' common Офисные folder and one in the user Sorted folder, beside an empty common Startup
        ' folder that the list never shows.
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
        ' Clearing the selection first makes the later assignment a real change even when the
        ' entry was already selected, so the form reacts to it every time.
        Form.CheckedListBox1.SelectedIndex = -1
        Form.CheckedListBox1.SetItemChecked(Form.CheckedListBox1.Items.IndexOf(entry), ticked)
        Form.CheckedListBox1.SelectedItem = entry
    End Sub

    <Fact>
    Public Sub StartListsBothRootsAndCategoryFolders()
        ' The list merges both roots, shows the WinRAR folder by its name and omits Startup;
        ' Word.lnk alone is ticked because it lies in Офисные.
        Assert.Equal({"Calc.lnk", "Paint.lnk", "WinRAR", "Word.lnk"}, Listed())
        Assert.Equal({"Word.lnk"}, Checked())
        ' Ten entries precede the categories read from the ini, so Sorted lands at index 10.
        Assert.Equal("Sorted", Form.ListBox1.Items(10))
        ' A common Calc.lnk and a user file named Calc are both kept, sorted as Calc before
        ' Calc.lnk.
        Lay("", "common/Calc.lnk", "user/Calc")
        Using again = Shown()
            Assert.Equal({"Calc", "Calc.lnk"}, again.CheckedListBox1.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub SelectingCategoryShowsItsEntries()
        Form.ListBox1.SelectedItem = "Sorted"
        Assert.Equal({"Calc.lnk", "Notes.lnk", "Paint.lnk", "WinRAR"}, Listed())
        Assert.Equal({"Notes.lnk"}, Checked())
        Assert.True(Form.Udalit_kategoriu.Enabled And Form.IzmenitImyCategiry.Enabled)
        Form.ListBox1.SelectedItem = "Утилиты"
        Assert.DoesNotContain("Word.lnk", Listed())
        Assert.Empty(Checked())
        Assert.False(Form.Udalit_kategoriu.Enabled Or Form.IzmenitImyCategiry.Enabled)
    End Sub

    <Fact>
    Public Sub TickAssignsAndUntickReturnsToRoot()
        Form.ListBox1.SelectedItem = "Sorted"
        ' Unticking Notes.lnk takes it out of Sorted and ticking Calc.lnk puts it in, as the later
        ' lists of Офисные and Sorted show.
        Tick("Notes.lnk", False)
        Tick("Calc.lnk", True)
        Form.ListBox1.SelectedItem = "Офисные"
        Assert.Equal({"Notes.lnk", "Paint.lnk", "WinRAR", "Word.lnk"}, Listed())
        Assert.Equal({"Word.lnk"}, Checked())
        Form.ListBox1.SelectedItem = "Sorted"
        Assert.Equal({"Calc.lnk"}, Checked())
    End Sub

    <Fact>
    Public Sub AddCategoryAndRefusals()
        ' Replies go in order: a name for the first prompt, then 41 characters, one over the 40
        ' limit, whose warning gets OK, then a name already taken, whose refusal gets OK as well.
        ' Only Новая is added, giving 12 categories.
        Dim dialogs As New Dialogs("Новая", New String("x"c, 41), "OK", "Офис", "OK")
        Form.Dobavit_kategoriu.PerformClick()
        Assert.Equal("Новая", Form.ListBox1.SelectedItem)
        Assert.Contains("Новая", File.ReadAllText(Ini))
        Form.Dobavit_kategoriu.PerformClick()
        Form.Dobavit_kategoriu.PerformClick()
        Assert.Equal({"Введите новую категорию", "Введите новую категорию", "Не рекомендуется название категории более 40 символов",
                      "Введите новую категорию", "Категория ""Офис"" уже существует"}, dialogs.Said)
        Assert.Equal(12, Form.ListBox1.Items.Count)
    End Sub

    <Fact>
    Public Sub RenameCategoryAndRefusal()
        ' With a Sorted folder in both roots, the rename has to move both, as the later checks on
        ' Избранное show.
        Directory.CreateDirectory(Path.Combine(Common, "Sorted"))
        Form.ListBox1.SelectedItem = "Sorted"
        Dim dialogs As New Dialogs("Офисные", "OK", "Избранное", "OK")
        Form.IzmenitImyCategiry.PerformClick()
        ' Said(0) is the prompt; Said(1) is the refusal for a name already taken.
        Assert.Equal("Категория ""Офисные"" уже существует", dialogs.Said(1))
        Form.IzmenitImyCategiry.PerformClick()
        Assert.True(Directory.Exists(Path.Combine(Common, "Избранное")) And File.Exists(Path.Combine(User, "Избранное", "Notes.lnk")))
        Assert.Equal({"Избранное", "Избранное"}, {Form.ListBox1.Items(10), Form.ListBox1.SelectedItem})
        Assert.Equal({"Notes.lnk"}, Checked())
        Form.Button5.PerformClick()
        ' Closing writes only the renamed custom category back to the ini.
        Assert.Equal({"Избранное"}, File.ReadAllLines(Ini))
    End Sub

    <Fact>
    Public Sub DeleteCustomCategoryRefusesBuiltIn()
        Form.ListBox1.SelectedItem = "Sorted"
        ' Yes confirms the first deletion; OK dismisses the refusal that the second click draws.
        Dim dialogs As New Dialogs("Yes", "OK")
        Form.Udalit_kategoriu.PerformClick()
        Assert.DoesNotContain("Sorted", Form.ListBox1.Items.Cast(Of String)())
        ' Notes.lnk is listed again once its category is gone.
        Assert.Contains("Notes.lnk", Listed())
        Assert.Equal({"Word.lnk"}, Checked())
        ' The button is disabled after the deletion, so it is forced on to show that the click is
        ' still refused.
        Form.Udalit_kategoriu.Enabled = True
        Form.Udalit_kategoriu.PerformClick()
        Assert.Equal("Нельзя удалить данную категорию", dialogs.Said(1))
    End Sub

    <Fact>
    Public Sub ExecuteMovesEntries()
        Form.ListBox1.SelectedItem = "Sorted"
        Tick("Calc.lnk", True)
        Tick("WinRAR", True)
        Tick("Notes.lnk", False)
        ' Yes confirms the move and OK dismisses the done message; the form then disposes itself.
        Dim dialogs As New Dialogs("Yes", "OK")
        Form.Vypolnit.PerformClick()
        Assert.Equal("Выполнено", dialogs.Said(1))
        Assert.True(File.Exists(Path.Combine(Common, "Sorted", "Calc.lnk")) And File.Exists(Path.Combine(Common, "Sorted", "WinRAR", "WinRAR.lnk")))
        Assert.False(File.Exists(Path.Combine(Common, "Calc.lnk")) Or Directory.Exists(Path.Combine(Common, "WinRAR")))
        Assert.True(File.Exists(Path.Combine(User, "Notes.lnk")))
        ' The emptied user Sorted folder is gone once Notes.lnk is back in the user root.
        Assert.False(Directory.Exists(Path.Combine(User, "Sorted")))
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub CloseSavesCustomCategories()
        Dim dialogs As New Dialogs("Новая", "OK")
        Form.Dobavit_kategoriu.PerformClick()
        Form.Button5.PerformClick()
        Assert.True(Form.IsDisposed)
        Assert.Equal({"Sorted", "Новая"}, File.ReadAllLines(Ini))
        Using again = Shown()
            ' Skip(10) passes the fixed entries, leaving the two saved categories in ini order.
            Assert.Equal({"Sorted", "Новая"}, again.ListBox1.Items.Cast(Of String)().Skip(10))
        End Using
    End Sub

    <Fact>
    Public Sub HelpSaysThereIsNone()
        Dim dialogs As New Dialogs("OK")
        Form.F1.PerformClick()
        Assert.Equal({"Помощи пока нет..."}, dialogs.Said)
    End Sub
End Class
