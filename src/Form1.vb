''' <summary>
''' Lets the user regroup Start menu shortcuts and folders into category folders under the common
''' and per-user Programs folders. Load reads extra category names from an INI file in the system
''' root, scans both Programs roots and fills the Categories table with one row per entry found.
''' Selecting a category in ListBox1 rebuilds CheckedListBox1 from that table, and ticking an entry
''' records it as bound for that category. Moves are only recorded until Vypolnit is clicked, which
''' copies and deletes on disk, while a rename changes the folders at once. On closing, the
''' user-added names are written back to the INI file.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' MyEntry and Category are scratch strings; every handler sets them before reading them, so
    ''' their values carry nothing from one call to the next.
    ''' </summary>
    Public MyEntry As String
    Public Category As String
    Public PathINI As String
    Public IniF As String
    ''' <summary>
    ''' One row per file or folder found at load, five columns: 0 the entry name, 1 the Programs
    ''' root it was found under, 2 the category folder it started in, 3 the category it should end
    ''' up in ("" means the root itself), 4 the folder it sits in now, used to build its source
    ''' path. Length / 5 is the row count, which every loop uses as its bound.
    ''' </summary>
    Public Categories(0, 4) As String
    ''' <summary>
    ''' Display names of four shell folders read from the MUICache key; Load takes them out of
    ''' CheckedListBox1 so they cannot be regrouped.
    ''' </summary>
    Public MyShellFolders(3) As String
    ''' <summary>
    ''' Index 0 holds the common Programs folder and 1 the current user's; each ends with a
    ''' backslash so a category name can be appended directly. Only indices 0 and 1 are filled.
    ''' </summary>
    Public MyPath(3) As String
    Public MyCountItems As Integer
    ''' <summary>
    ''' Number of categories placed in ListBox1 by the designer, taken before the INI names are
    ''' added; items below this index cannot be deleted or renamed, and only items from it on are
    ''' saved on close.
    ''' </summary>
    Public MyCountCategoryDefault As Integer
    ''' <summary>
    ''' Form-wide counters shared by Load and the handlers; Closing, CheckedListBox1 and Vypolnit
    ''' declare their own MyI, which hides this one.
    ''' </summary>
    Dim MyI, MyJ, MyK As Integer

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'выясняем каким категориям пользователь дал другое имя до этого
        PathINI = Environment.ExpandEnvironmentVariables("%SystemRoot%") & "\"
        IniF = "ShOC.ini"
        ' Creating the INI file empty when absent gives the Input open below a file to read on a
        ' first run.
        If My.Computer.FileSystem.FileExists(PathINI & IniF) = False Then
            Dim fs As System.IO.FileStream = System.IO.File.Create(PathINI & IniF)
            fs.Close()
        End If
        Dim StrINI As String
        MyCountCategoryDefault = ListBox1.Items.Count
        FileOpen(1, PathINI & IniF, OpenMode.Input)
        ' Leading blank lines are skipped; after the first non-empty line, every remaining line is
        ' added as it stands, untrimmed and even if blank.
        While Not EOF(1)
            StrINI = Trim(LineInput(1))
            If Not StrINI = "" Then
                ListBox1.Items.Add(StrINI)
                While Not EOF(1)
                    StrINI = LineInput(1)
                    Seek(1)
                    ListBox1.Items.Add(StrINI)
                End While
            End If
        End While
        FileClose(1)

        MyCountItems = ListBox1.Items.Count
        Dim CountItemsListBox As Integer = ListBox1.Items.Count
        MyPath(0) = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Common Programs", Nothing) + "\"
        'Общий путь в меню ПУСК
        MyPath(1) = My.Computer.FileSystem.SpecialDirectories.Programs + "\"
        'Пользовательский путь в меню ПУСК
        MyShellFolders(0) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\ShellNoRoam\MUICache", _
               "@shell32.dll,-21762", Nothing)
        MyShellFolders(1) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\ShellNoRoam\MUICache", _
               "@shell32.dll,-21787", Nothing)
        MyShellFolders(2) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\ShellNoRoam\MUICache", _
               "@shell32.dll,-21761", Nothing)
        MyShellFolders(3) = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\ShellNoRoam\MUICache", _
                   "@shell32.dll,-21773", Nothing)
        MyI = 0
        MyJ = 0
        ' This first pass only counts entries so the table can be sized: for each root it visits
        ' every category folder and, on the last step where MyK equals the count, the root itself.
        ' With 3 categories that is 4 folders per root, 8 in all; folders that don't exist add
        ' nothing.
        Do While MyJ <= 1
            For MyK = 0 To (CountItemsListBox)
                If MyK <> (CountItemsListBox) Then
                    Category = ListBox1.Items(MyK) & "\"
                Else
                    Category = ""
                End If
                MyEntry = MyPath(MyJ) & Category
                If My.Computer.FileSystem.DirectoryExists(MyEntry) Then
                    Dim MyFiles As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
                    Dim MyDir As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
                    MyFiles = My.Computer.FileSystem.GetFiles(MyEntry)
                    MyDir = My.Computer.FileSystem.GetDirectories(MyEntry)
                    MyI = MyI + MyFiles.Count + MyDir.Count
                End If
            Next
            MyJ = MyJ + 1
        Loop
        ' ReDim sets the upper bound, so MyI counted entries give MyI + 1 rows; a row never filled
        ' keeps Nothing in column 0, which the later loops test for.
        ReDim Categories(MyI, 4)
        MyI = 0
        MyJ = 0
        Do While MyJ <= 1
            For MyK = 0 To (CountItemsListBox)

                If MyK <> (CountItemsListBox) Then
                    Category = ListBox1.Items(MyK)
                Else
                    Category = ""
                End If
                ' Dir with the Directory attribute returns subfolders as well as files, one name
                ' per call; Dir() with no argument continues the same listing.
                MyEntry = Dir(MyPath(MyJ) & Category & "\", FileAttribute.Directory)

                Do While MyEntry <> ""
                    ' Columns 2, 3 and 4 all start as the folder the entry was found in, so the
                    ' entry counts as unmoved until column 3 changes.
                    Categories(MyI, 0) = MyEntry
                    Categories(MyI, 1) = MyPath(MyJ)
                    Categories(MyI, 2) = Category
                    Categories(MyI, 3) = Category
                    Categories(MyI, 4) = Category

                    ' Names from the common root are added outright; the per-user root adds only
                    ' names not yet listed, so an entry present in both shows once, though each
                    ' still has its own table row.
                    Select Case MyJ
                        Case 0
                            CheckedListBox1.Items.Add(MyEntry)
                            TreeView1.Nodes.Add(MyEntry, MyEntry)
                        Case 1
                            If CheckedListBox1.FindStringExact(MyEntry) < 0 Then CheckedListBox1.Items.Add(MyEntry)
                            If Not TreeView1.Nodes.ContainsKey(MyEntry) Then TreeView1.Nodes.Add(MyEntry, MyEntry)
                    End Select
                    MyEntry = Dir()
                    MyI = MyI + 1
                Loop
            Next
            MyJ = MyJ + 1
        Loop
        CheckedListBox1.Sorted = True
        TreeView1.Sorted = True
        ' Shell folder names and category names are removed from the checked list, leaving only
        ' entries that can be assigned; TreeView1 keeps them.
        For MyK = 0 To 3
            CheckedListBox1.Items.Remove(MyShellFolders(MyK))
        Next
        For MyJ = 0 To (ListBox1.Items.Count - 1)
            CheckedListBox1.Items.Remove(ListBox1.Items(MyJ))
        Next
        ' Selecting the first category raises ListBox1_SelectedIndexChanged, which sets the ticks;
        ' ListBox1 must hold at least one item here.
        ListBox1.SelectedIndex = 0
    End Sub

    Private Sub Dobavit_kategoriu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Dobavit_kategoriu.Click
        ' Names longer than LenCat are refused with a warning and not added.
        Dim LenCat As Integer = 40
        Category = ""
        Category = Trim(InputBox("Введите новую категорию", "Категория", Category))
        ' FindString matches by case-insensitive prefix, so a name that begins an existing
        ' category is refused too. An empty name matches the first category, and is let through to
        ' the empty test below.
        If ListBox1.FindString(Category) < 0 Or Category = "" Then
            If Len(Category) > LenCat Then
                MsgBox("Не рекомендуется название категории более " & LenCat & " символов", MsgBoxStyle.Information, "Внимание")
            ElseIf Trim(Category) = "" Then
                Exit Sub
            Else
                ListBox1.Items.Add(Category)
                ' WriteLine stores the name in quotes; the close handler later rewrites the file
                ' from the list with PrintLine, replacing these lines.
                FileOpen(1, PathINI & IniF, OpenMode.Append)
                WriteLine(1, Category)
                ListBox1.SelectedItem = Category
                FileClose(1)
            End If
        Else
            MsgBox("Категория """ & Category & """ уже существует", MsgBoxStyle.Information)
        End If

    End Sub

    Private Sub Udalit_kategoriu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Udalit_kategoriu.Click
        ' SelectedIndex + 1 > MyCountCategoryDefault means the index is at or past the first INI
        ' category: with 5 designer categories, index 5 passes and index 4 is refused.
        If ListBox1.SelectedIndex + 1 > MyCountCategoryDefault Then
            If MsgBox("Удалить категорию?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' First every entry bound for this category is sent back to the root by clearing
                ' column 3; the second loop does the same for entries that started in this
                ' category, so Vypolnit moves them all to the root. Nothing on disk or in the INI
                ' file changes here.
                For MyJ = 0 To (Categories.Length / 5 - 1)
                    If Categories(MyJ, 3) = ListBox1.SelectedItem Then Categories(MyJ, 3) = ""
                Next
                For MyJ = 0 To (Categories.Length / 5 - 1)
                    If Trim(Categories(MyJ, 2)) = ListBox1.SelectedItem And Trim(Categories(MyJ, 3)) <> ListBox1.SelectedItem Then Categories(MyJ, 3) = ""
                Next

                Category = ListBox1.SelectedItem
                ' Selecting index 0 first raises the refresh for that category, so the name
                ' removed next is no longer the selected one.
                ListBox1.SelectedIndex = 0
                ListBox1.Items.Remove(Category)

            End If
        Else
            MsgBox("Нельзя удалить данную категорию", MsgBoxStyle.Information)
        End If
    End Sub


    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim MySTR As String
        Dim MyI As Integer
        MyCountItems = ListBox1.Items.Count
        ' MyCountItems has just been set to the count, so this test holds on every close and the
        ' file is always rewritten.
        If ListBox1.Items.Count > (MyCountItems - 1) Then
            ' The file is emptied, then only items from MyCountCategoryDefault on are appended,
            ' one per line without quotes; with no added categories the loop body doesn't run and
            ' the file stays empty.
            My.Computer.FileSystem.WriteAllText(PathINI & IniF, "", False, System.Text.Encoding.ASCII)
            FileOpen(1, PathINI & IniF, OpenMode.Append)
            MyCountItems = ListBox1.Items.Count - 1
            For MyI = MyCountCategoryDefault To MyCountItems
                MySTR = ListBox1.Items(MyI)
                PrintLine(1, MySTR)
            Next

            FileClose(1)
        End If
    End Sub

    Private Sub IzmenitImyCategiry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IzmenitImyCategiry.Click
        ' Cancelling or clearing the box gives an empty string and leaves everything unchanged.
        Category = Trim(InputBox("Измените категорию", "Редактирование", ListBox1.SelectedItem))
        If Category = "" Then
            Category = ListBox1.SelectedItem
            Exit Sub
        End If
        ' FindString is a case-insensitive prefix match, so keeping the same name or choosing a
        ' prefix of any category is refused: "Gam" is refused while "Games" exists.
        If ListBox1.FindString(Category) < 0 Then
            ' The folders are renamed on disk at once in both roots; RenameDirectory takes the new
            ' name alone, not a path.
            If My.Computer.FileSystem.DirectoryExists(MyPath(0) + ListBox1.SelectedItem) Then My.Computer.FileSystem.RenameDirectory(MyPath(0) + ListBox1.SelectedItem, Category)
            If My.Computer.FileSystem.DirectoryExists(MyPath(1) + ListBox1.SelectedItem) Then My.Computer.FileSystem.RenameDirectory(MyPath(1) + ListBox1.SelectedItem, Category)
            ' Columns 2 to 4 follow the new name so table paths still point at the renamed
            ' folders; this loop must run before the list item is replaced, since it compares
            ' against the old selected name.
            For MyJ = 0 To (Categories.Length / 5 - 1)
                If Categories(MyJ, 0) <> Nothing Then
                    For MyI = 2 To 4
                        If Categories(MyJ, MyI) = ListBox1.SelectedItem Then
                            Categories(MyJ, MyI) = Category
                        End If
                    Next
                End If
            Next
            ' Setting the item at the selected index keeps the category in the same place.
            ListBox1.Items(ListBox1.SelectedIndex) = Category
            ListBox1.SelectedItem = Category
        Else
            MsgBox("Категория """ & Category & """ уже существует", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex + 1 > MyCountCategoryDefault Then
            Udalit_kategoriu.Enabled = True
            IzmenitImyCategiry.Enabled = True
        Else
            Udalit_kategoriu.Enabled = False
            IzmenitImyCategiry.Enabled = False
        End If
        ProgressBar1.Show()
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Categories.Length / 5
        MyK = 0
        ' Under Mono, adding an item to the sorted list reselects the selected entry, which would
        ' raise its tick handler and assign it to this category; so nothing stays selected.
        CheckedListBox1.SelectedIndex = -1

        ' Per row: an entry bound to another category is dropped from the checked list; one bound
        ' to this category is added if needed and ticked; one bound to the root is unticked if
        ' listed and not a category name.
        For MyJ = 0 To (Categories.Length / 5 - 1)
            If Categories(MyJ, 0) <> Nothing Then
                If Categories(MyJ, 3) <> "" And Categories(MyJ, 3) <> ListBox1.SelectedItem Then
                    CheckedListBox1.Items.Remove(Categories(MyJ, 0))
                ElseIf Categories(MyJ, 3) = ListBox1.SelectedItem Then
                    If CheckedListBox1.FindStringExact(Categories(MyJ, 0)) > -1 Then
                        CheckedListBox1.SetItemChecked(CheckedListBox1.FindStringExact(Categories(MyJ, 0)), True)
                    Else
                        CheckedListBox1.Items.Add(Categories(MyJ, 0))
                        CheckedListBox1.SetItemChecked(CheckedListBox1.FindStringExact(Categories(MyJ, 0)), True)
                    End If
                ElseIf CheckedListBox1.FindStringExact(Categories(MyJ, 0)) > -1 And ListBox1.FindStringExact(Categories(MyJ, 0)) < 0 Then
                    CheckedListBox1.SetItemChecked(CheckedListBox1.FindStringExact(Categories(MyJ, 0)), False)
                End If
                ProgressBar1.Value = MyJ
            End If
        Next
        ProgressBar1.Hide()
        ProgressBar1.Value = 0
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If MsgBox("Выйти из программы?", MsgBoxStyle.OkCancel, "Вопрос") = MsgBoxResult.Ok Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Copies the tick of the selected entry into column 3 of every row with that name, so an entry
    ''' found under both roots is reassigned in both: ticked binds it to the selected category,
    ''' unticked to the root.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim MyI As Integer
        ProgressBar1.Show()
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Categories.Length / 5
        For MyI = 0 To (Categories.Length / 5 - 1)
            ' With nothing selected, SelectedItem is Nothing and the non-Nothing test on column 0
            ' fails for every row, so the table is unchanged.
            If CheckedListBox1.SelectedItem = Categories(MyI, 0) And Categories(MyI, 0) <> Nothing Then
                If CheckedListBox1.GetItemChecked(CheckedListBox1.SelectedIndex) = True Then
                    Categories(MyI, 3) = ListBox1.SelectedItem
                Else
                    Categories(MyI, 3) = ""
                End If
            End If
            ProgressBar1.Value = MyI
        Next
        ProgressBar1.Hide()
        ProgressBar1.Value = 0
    End Sub

    Private Sub Vypolnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vypolnit.Click
        Dim MyI As Integer
        Dim MyAttributes As FileAttribute
        If MsgBox("Чтобы выполнить изменения нажмите ""Да""", MsgBoxStyle.YesNo, "Вопрос") = MsgBoxResult.Yes Then
            ProgressBar1.Show()
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = Categories.Length / 5
            ' Rows whose target (column 3) differs from their starting folder (column 2) are moved
            ' by copy then delete, overwriting any entry of the same name at the destination.
            For MyI = 0 To Categories.Length / 5 - 1
                If Trim(Categories(MyI, 2)) <> Trim(Categories(MyI, 3)) Then
                    ' The source path is the root, then column 4 and a backslash when it is
                    ' non-empty, then the name: root & "Games\" & "Chess.lnk" with target "Tools"
                    ' goes to root & "Tools\Chess.lnk".
                    MyAttributes = GetAttr(Categories(MyI, 1) & IIf(Categories(MyI, 4).Length > 0, Categories(MyI, 4) & "\", "") & Categories(MyI, 0))
                    If (MyAttributes And FileAttribute.Directory) = FileAttribute.Directory Then
                        ' Creating the destination folder also creates the category folder when it
                        ' is missing.
                        If Not My.Computer.FileSystem.DirectoryExists(Categories(MyI, 1) & Categories(MyI, 3)) Then
                            My.Computer.FileSystem.CreateDirectory(Categories(MyI, 1) & Categories(MyI, 3) & "\" & Categories(MyI, 0))
                        End If
                        My.Computer.FileSystem.CopyDirectory(Categories(MyI, 1) & IIf(Categories(MyI, 4).Length > 0, Categories(MyI, 4) & "\", "") & Categories(MyI, 0), Categories(MyI, 1) & Categories(MyI, 3) & "\" & Categories(MyI, 0), True)
                        My.Computer.FileSystem.DeleteDirectory(Categories(MyI, 1) & IIf(Categories(MyI, 4).Length > 0, Categories(MyI, 4) & "\", "") & Categories(MyI, 0), FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Else
                        My.Computer.FileSystem.CopyFile(Categories(MyI, 1) & IIf(Categories(MyI, 4).Length > 0, Categories(MyI, 4) & "\", "") & Categories(MyI, 0), Categories(MyI, 1) & Categories(MyI, 3) & "\" & Categories(MyI, 0), True)
                        My.Computer.FileSystem.DeleteFile(Categories(MyI, 1) & IIf(Categories(MyI, 4).Length > 0, Categories(MyI, 4) & "\", "") & Categories(MyI, 0))
                    End If
                End If
                ' After each row, its current folder is deleted when it prefix-matches a listed
                ' category and holds nothing; ThrowIfDirectoryNonEmpty makes the delete refuse a
                ' folder that still has content.
                If Not Categories(MyI, 4) = "" AndAlso ListBox1.FindString(Categories(MyI, 4)) > -1 Then
                    If System.IO.Directory.GetDirectories(Categories(MyI, 1) & Categories(MyI, 4)).Length + System.IO.Directory.GetFiles(Categories(MyI, 1) & Categories(MyI, 4)).Length < 1 Then
                        My.Computer.FileSystem.DeleteDirectory(Categories(MyI, 1) & Categories(MyI, 4), FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)
                    End If
                End If
                ProgressBar1.Value = MyI
            Next
            ProgressBar1.Hide()
            ProgressBar1.Value = 0
            MsgBox("Выполнено", MsgBoxStyle.Information)
            ' Closing the form raises Form1_Closing, which saves the category list.
            Me.Close()
        End If
    End Sub


    Private Sub F1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles F1.Click
        MsgBox("Помощи пока нет...", , "Помощь")
    End Sub
End Class
