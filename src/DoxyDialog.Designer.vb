<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DoxyDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents privateCheck As System.Windows.Forms.CheckBox
    Friend WithEvents languageBox As System.Windows.Forms.ComboBox
    Friend WithEvents runButton As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents hide_undoc_members As System.Windows.Forms.CheckBox
    Friend WithEvents hide_undoc_classes As System.Windows.Forms.CheckBox
    Friend WithEvents sortmembers As System.Windows.Forms.CheckBox
    Friend WithEvents tabsize As System.Windows.Forms.TextBox
    Friend WithEvents inheritedmembers As System.Windows.Forms.CheckBox
    Friend WithEvents fullpath As System.Windows.Forms.CheckBox
    Friend WithEvents internaldoc As System.Windows.Forms.CheckBox
    Friend WithEvents showincludes As System.Windows.Forms.CheckBox
    Friend WithEvents detailsattop As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents imagepath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents todo As System.Windows.Forms.CheckBox
    Friend WithEvents buglist As System.Windows.Forms.CheckBox
    Friend WithEvents sourcebrowser As System.Windows.Forms.CheckBox
    Friend WithEvents sourcesinline As System.Windows.Forms.CheckBox
    Friend WithEvents referencedby As System.Windows.Forms.CheckBox
    Friend WithEvents references As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents generatehtml As System.Windows.Forms.CheckBox
    Friend WithEvents generateLatex As System.Windows.Forms.CheckBox
    Friend WithEvents generatewinhelp As System.Windows.Forms.CheckBox
    Friend WithEvents generatexml As System.Windows.Forms.CheckBox
    Friend WithEvents generatertf As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.privateCheck = New System.Windows.Forms.CheckBox
        Me.languageBox = New System.Windows.Forms.ComboBox
        Me.runButton = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.hide_undoc_members = New System.Windows.Forms.CheckBox
        Me.hide_undoc_classes = New System.Windows.Forms.CheckBox
        Me.sortmembers = New System.Windows.Forms.CheckBox
        Me.tabsize = New System.Windows.Forms.TextBox
        Me.inheritedmembers = New System.Windows.Forms.CheckBox
        Me.fullpath = New System.Windows.Forms.CheckBox
        Me.internaldoc = New System.Windows.Forms.CheckBox
        Me.showincludes = New System.Windows.Forms.CheckBox
        Me.detailsattop = New System.Windows.Forms.CheckBox
        Me.imagepath = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.references = New System.Windows.Forms.CheckBox
        Me.referencedby = New System.Windows.Forms.CheckBox
        Me.sourcesinline = New System.Windows.Forms.CheckBox
        Me.sourcebrowser = New System.Windows.Forms.CheckBox
        Me.buglist = New System.Windows.Forms.CheckBox
        Me.todo = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.generatertf = New System.Windows.Forms.CheckBox
        Me.generatexml = New System.Windows.Forms.CheckBox
        Me.generatewinhelp = New System.Windows.Forms.CheckBox
        Me.generateLatex = New System.Windows.Forms.CheckBox
        Me.generatehtml = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'privateCheck
        '
        Me.privateCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.privateCheck.Location = New System.Drawing.Point(24, 64)
        Me.privateCheck.Name = "privateCheck"
        Me.privateCheck.Size = New System.Drawing.Size(152, 24)
        Me.privateCheck.TabIndex = 0
        Me.privateCheck.Text = "include private members"
        '
        'languageBox
        '
        Me.languageBox.Items.AddRange(New Object() {"English", "Brazilian", "Chinese", "Croatian", "Czech", "Danish", "Dutch", "Finnish", "French", "German", "Greek", "Hungarian", "Italian", "Japanese", "Korean", "Norwegian", "Polish", "Portuguese", "Romanian", "Russian", "Slovak", "Slovene", "Spanish", "Swedish"})
        Me.languageBox.Location = New System.Drawing.Point(88, 40)
        Me.languageBox.Name = "languageBox"
        Me.languageBox.Size = New System.Drawing.Size(120, 21)
        Me.languageBox.TabIndex = 1
        '
        'runButton
        '
        Me.runButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.runButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.runButton.Location = New System.Drawing.Point(328, 360)
        Me.runButton.Name = "runButton"
        Me.runButton.Size = New System.Drawing.Size(104, 24)
        Me.runButton.TabIndex = 3
        Me.runButton.Text = "run Doxygen"
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancel.Location = New System.Drawing.Point(200, 360)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(112, 24)
        Me.Cancel.TabIndex = 4
        Me.Cancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "language"
        '
        'hide_undoc_members
        '
        Me.hide_undoc_members.Checked = True
        Me.hide_undoc_members.CheckState = System.Windows.Forms.CheckState.Checked
        Me.hide_undoc_members.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.hide_undoc_members.Location = New System.Drawing.Point(24, 88)
        Me.hide_undoc_members.Name = "hide_undoc_members"
        Me.hide_undoc_members.Size = New System.Drawing.Size(176, 24)
        Me.hide_undoc_members.TabIndex = 6
        Me.hide_undoc_members.Text = "hide undocumented members"
        '
        'hide_undoc_classes
        '
        Me.hide_undoc_classes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.hide_undoc_classes.Location = New System.Drawing.Point(24, 112)
        Me.hide_undoc_classes.Name = "hide_undoc_classes"
        Me.hide_undoc_classes.Size = New System.Drawing.Size(168, 24)
        Me.hide_undoc_classes.TabIndex = 7
        Me.hide_undoc_classes.Text = "hide undocumented classes"
        '
        'sortmembers
        '
        Me.sortmembers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sortmembers.Location = New System.Drawing.Point(24, 136)
        Me.sortmembers.Name = "sortmembers"
        Me.sortmembers.TabIndex = 8
        Me.sortmembers.Text = "sort members"
        '
        'tabsize
        '
        Me.tabsize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabsize.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tabsize.Location = New System.Drawing.Point(104, 296)
        Me.tabsize.MaxLength = 2
        Me.tabsize.Name = "tabsize"
        Me.tabsize.Size = New System.Drawing.Size(32, 20)
        Me.tabsize.TabIndex = 9
        Me.tabsize.Text = "4"
        '
        'inheritedmembers
        '
        Me.inheritedmembers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.inheritedmembers.Location = New System.Drawing.Point(24, 160)
        Me.inheritedmembers.Name = "inheritedmembers"
        Me.inheritedmembers.Size = New System.Drawing.Size(152, 24)
        Me.inheritedmembers.TabIndex = 11
        Me.inheritedmembers.Text = "show inherited members"
        '
        'fullpath
        '
        Me.fullpath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.fullpath.Location = New System.Drawing.Point(24, 184)
        Me.fullpath.Name = "fullpath"
        Me.fullpath.Size = New System.Drawing.Size(136, 24)
        Me.fullpath.TabIndex = 12
        Me.fullpath.Text = "show full path for files"
        '
        'internaldoc
        '
        Me.internaldoc.Checked = True
        Me.internaldoc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.internaldoc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.internaldoc.Location = New System.Drawing.Point(24, 208)
        Me.internaldoc.Name = "internaldoc"
        Me.internaldoc.Size = New System.Drawing.Size(128, 24)
        Me.internaldoc.TabIndex = 13
        Me.internaldoc.Text = "show internal docs"
        '
        'showincludes
        '
        Me.showincludes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.showincludes.Location = New System.Drawing.Point(24, 232)
        Me.showincludes.Name = "showincludes"
        Me.showincludes.Size = New System.Drawing.Size(120, 24)
        Me.showincludes.TabIndex = 14
        Me.showincludes.Text = "show included files"
        '
        'detailsattop
        '
        Me.detailsattop.Checked = True
        Me.detailsattop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.detailsattop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.detailsattop.Location = New System.Drawing.Point(24, 256)
        Me.detailsattop.Name = "detailsattop"
        Me.detailsattop.Size = New System.Drawing.Size(120, 24)
        Me.detailsattop.TabIndex = 15
        Me.detailsattop.Text = "show details at top"
        '
        'imagepath
        '
        Me.imagepath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imagepath.Location = New System.Drawing.Point(104, 272)
        Me.imagepath.Name = "imagepath"
        Me.imagepath.Size = New System.Drawing.Size(88, 20)
        Me.imagepath.TabIndex = 18
        Me.imagepath.Text = "."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 272)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "path to images:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.imagepath)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.tabsize)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 336)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "general options"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 296)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Tabsize"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.references)
        Me.GroupBox2.Controls.Add(Me.referencedby)
        Me.GroupBox2.Controls.Add(Me.sourcesinline)
        Me.GroupBox2.Controls.Add(Me.sourcebrowser)
        Me.GroupBox2.Controls.Add(Me.buglist)
        Me.GroupBox2.Controls.Add(Me.todo)
        Me.GroupBox2.Location = New System.Drawing.Point(224, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 176)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "sections"
        '
        'references
        '
        Me.references.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.references.Location = New System.Drawing.Point(16, 144)
        Me.references.Name = "references"
        Me.references.Size = New System.Drawing.Size(168, 24)
        Me.references.TabIndex = 22
        Me.references.Text = "show references"
        '
        'referencedby
        '
        Me.referencedby.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.referencedby.Location = New System.Drawing.Point(16, 120)
        Me.referencedby.Name = "referencedby"
        Me.referencedby.Size = New System.Drawing.Size(160, 24)
        Me.referencedby.TabIndex = 21
        Me.referencedby.Text = "show ""referenced by"""
        '
        'sourcesinline
        '
        Me.sourcesinline.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sourcesinline.Location = New System.Drawing.Point(16, 96)
        Me.sourcesinline.Name = "sourcesinline"
        Me.sourcesinline.Size = New System.Drawing.Size(128, 24)
        Me.sourcesinline.TabIndex = 20
        Me.sourcesinline.Text = "show source inline"
        '
        'sourcebrowser
        '
        Me.sourcebrowser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.sourcebrowser.Location = New System.Drawing.Point(16, 72)
        Me.sourcebrowser.Name = "sourcebrowser"
        Me.sourcebrowser.TabIndex = 19
        Me.sourcebrowser.Text = "source browser"
        '
        'buglist
        '
        Me.buglist.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buglist.Location = New System.Drawing.Point(16, 48)
        Me.buglist.Name = "buglist"
        Me.buglist.Size = New System.Drawing.Size(112, 24)
        Me.buglist.TabIndex = 18
        Me.buglist.Text = "generate bug list"
        '
        'todo
        '
        Me.todo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.todo.Location = New System.Drawing.Point(16, 24)
        Me.todo.Name = "todo"
        Me.todo.Size = New System.Drawing.Size(120, 24)
        Me.todo.TabIndex = 17
        Me.todo.Text = "generate ToDo list"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.generatertf)
        Me.GroupBox3.Controls.Add(Me.generatexml)
        Me.GroupBox3.Controls.Add(Me.generatewinhelp)
        Me.GroupBox3.Controls.Add(Me.generateLatex)
        Me.GroupBox3.Controls.Add(Me.generatehtml)
        Me.GroupBox3.Location = New System.Drawing.Point(224, 192)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(208, 152)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "output"
        '
        'generatertf
        '
        Me.generatertf.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.generatertf.Location = New System.Drawing.Point(16, 120)
        Me.generatertf.Name = "generatertf"
        Me.generatertf.TabIndex = 4
        Me.generatertf.Text = "generate RTF"
        '
        'generatexml
        '
        Me.generatexml.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.generatexml.Location = New System.Drawing.Point(16, 96)
        Me.generatexml.Name = "generatexml"
        Me.generatexml.Size = New System.Drawing.Size(96, 24)
        Me.generatexml.TabIndex = 3
        Me.generatexml.Text = "generate XML"
        '
        'generatewinhelp
        '
        Me.generatewinhelp.Checked = True
        Me.generatewinhelp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.generatewinhelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.generatewinhelp.Location = New System.Drawing.Point(16, 72)
        Me.generatewinhelp.Name = "generatewinhelp"
        Me.generatewinhelp.Size = New System.Drawing.Size(112, 24)
        Me.generatewinhelp.TabIndex = 2
        Me.generatewinhelp.Text = "generate WinHelp"
        '
        'generateLatex
        '
        Me.generateLatex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.generateLatex.Location = New System.Drawing.Point(16, 48)
        Me.generateLatex.Name = "generateLatex"
        Me.generateLatex.TabIndex = 1
        Me.generateLatex.Text = "generate Latex"
        '
        'generatehtml
        '
        Me.generatehtml.Checked = True
        Me.generatehtml.CheckState = System.Windows.Forms.CheckState.Checked
        Me.generatehtml.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.generatehtml.Location = New System.Drawing.Point(16, 24)
        Me.generatehtml.Name = "generatehtml"
        Me.generatehtml.TabIndex = 0
        Me.generatehtml.Text = "generate HTML"
        '
        'DoxyDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(440, 398)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.detailsattop)
        Me.Controls.Add(Me.showincludes)
        Me.Controls.Add(Me.internaldoc)
        Me.Controls.Add(Me.fullpath)
        Me.Controls.Add(Me.inheritedmembers)
        Me.Controls.Add(Me.sortmembers)
        Me.Controls.Add(Me.hide_undoc_classes)
        Me.Controls.Add(Me.hide_undoc_members)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.runButton)
        Me.Controls.Add(Me.languageBox)
        Me.Controls.Add(Me.privateCheck)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "DoxyDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "configure and run Doxygen"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
