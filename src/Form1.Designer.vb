<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Dobavit_kategoriu = New System.Windows.Forms.Button
        Me.Udalit_kategoriu = New System.Windows.Forms.Button
        Me.IzmenitImyCategiry = New System.Windows.Forms.Button
        Me.Vypolnit = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.F1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.ColumnWidth = 300
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(11, 139)
        Me.CheckedListBox1.MultiColumn = True
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(704, 319)
        Me.CheckedListBox1.Sorted = True
        Me.CheckedListBox1.TabIndex = 1
        Me.CheckedListBox1.Tag = ""
        '
        'ListBox1
        '
        Me.ListBox1.ColumnWidth = 195
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Items.AddRange(New Object() {"Офисные", "Утилиты", "Мультимедиа", "Мои игры", "Интернет", "Развлечения", "Программирование", "Графика", "Безопасность", "Разное"})
        Me.ListBox1.Location = New System.Drawing.Point(11, 12)
        Me.ListBox1.MultiColumn = True
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(401, 121)
        Me.ListBox1.TabIndex = 1
        Me.ListBox1.Tag = ""
        '
        'Dobavit_kategoriu
        '
        Me.Dobavit_kategoriu.Location = New System.Drawing.Point(570, 12)
        Me.Dobavit_kategoriu.Name = "Dobavit_kategoriu"
        Me.Dobavit_kategoriu.Size = New System.Drawing.Size(144, 24)
        Me.Dobavit_kategoriu.TabIndex = 5
        Me.Dobavit_kategoriu.Text = "Добавить категорию"
        Me.Dobavit_kategoriu.UseVisualStyleBackColor = True
        '
        'Udalit_kategoriu
        '
        Me.Udalit_kategoriu.Location = New System.Drawing.Point(571, 72)
        Me.Udalit_kategoriu.Name = "Udalit_kategoriu"
        Me.Udalit_kategoriu.Size = New System.Drawing.Size(144, 24)
        Me.Udalit_kategoriu.TabIndex = 6
        Me.Udalit_kategoriu.Text = "Удалить категорию"
        Me.Udalit_kategoriu.UseVisualStyleBackColor = True
        '
        'IzmenitImyCategiry
        '
        Me.IzmenitImyCategiry.Location = New System.Drawing.Point(571, 42)
        Me.IzmenitImyCategiry.Name = "IzmenitImyCategiry"
        Me.IzmenitImyCategiry.Size = New System.Drawing.Size(144, 24)
        Me.IzmenitImyCategiry.TabIndex = 7
        Me.IzmenitImyCategiry.Text = "Изменить имя категории"
        Me.IzmenitImyCategiry.UseVisualStyleBackColor = True
        '
        'Vypolnit
        '
        Me.Vypolnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Vypolnit.Location = New System.Drawing.Point(420, 464)
        Me.Vypolnit.Name = "Vypolnit"
        Me.Vypolnit.Size = New System.Drawing.Size(144, 24)
        Me.Vypolnit.TabIndex = 8
        Me.Vypolnit.Text = "Выполнить"
        Me.Vypolnit.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(570, 464)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(144, 24)
        Me.Button5.TabIndex = 9
        Me.Button5.Text = "Закрыть"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(11, 470)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(182, 18)
        Me.ProgressBar1.TabIndex = 10
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Location = New System.Drawing.Point(418, 12)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(147, 121)
        Me.TreeView1.TabIndex = 12
        Me.TreeView1.Visible = False
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "D:\Documents and Settings\User\Мои документы\eBooks\reg.chm"
        Me.HelpProvider1.Tag = "1"
        '
        'F1
        '
        Me.F1.Location = New System.Drawing.Point(570, 103)
        Me.F1.Name = "F1"
        Me.F1.Size = New System.Drawing.Size(144, 23)
        Me.F1.TabIndex = 13
        Me.F1.Text = "F1 - помощь"
        Me.F1.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(726, 497)
        Me.Controls.Add(Me.F1)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Vypolnit)
        Me.Controls.Add(Me.IzmenitImyCategiry)
        Me.Controls.Add(Me.Udalit_kategoriu)
        Me.Controls.Add(Me.Dobavit_kategoriu)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ярлыки по категориям"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Dobavit_kategoriu As System.Windows.Forms.Button
    Friend WithEvents Udalit_kategoriu As System.Windows.Forms.Button
    Friend WithEvents IzmenitImyCategiry As System.Windows.Forms.Button
    Friend WithEvents Vypolnit As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents F1 As System.Windows.Forms.Button

End Class
