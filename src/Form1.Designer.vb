Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdColour As System.Windows.Forms.Button
    Friend WithEvents clmID As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmMessage As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstMessages As System.Windows.Forms.ListView
    Friend WithEvents txtColour As System.Windows.Forms.TextBox
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents cld As System.Windows.Forms.ColorDialog
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents clmUnk_0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmrgba0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmrgba1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmrgba2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmrgba3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmItem_Sound As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSys_msg_ref As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUNK_10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUNK_11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUNK_12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUNK_13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUNK_14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSub_msg As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmType As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadMessages As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveMessages As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtColour = New System.Windows.Forms.TextBox
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.cmdColour = New System.Windows.Forms.Button
        Me.lstMessages = New System.Windows.Forms.ListView
        Me.clmID = New System.Windows.Forms.ColumnHeader
        Me.clmUnk_0 = New System.Windows.Forms.ColumnHeader
        Me.clmMessage = New System.Windows.Forms.ColumnHeader
        Me.clmGroup = New System.Windows.Forms.ColumnHeader
        Me.clmrgba0 = New System.Windows.Forms.ColumnHeader
        Me.clmrgba1 = New System.Windows.Forms.ColumnHeader
        Me.clmrgba2 = New System.Windows.Forms.ColumnHeader
        Me.clmrgba3 = New System.Windows.Forms.ColumnHeader
        Me.clmItem_Sound = New System.Windows.Forms.ColumnHeader
        Me.clmSys_msg_ref = New System.Windows.Forms.ColumnHeader
        Me.clmUNK_10 = New System.Windows.Forms.ColumnHeader
        Me.clmUNK_11 = New System.Windows.Forms.ColumnHeader
        Me.clmUNK_12 = New System.Windows.Forms.ColumnHeader
        Me.clmUNK_13 = New System.Windows.Forms.ColumnHeader
        Me.clmUNK_14 = New System.Windows.Forms.ColumnHeader
        Me.clmSub_msg = New System.Windows.Forms.ColumnHeader
        Me.clmType = New System.Windows.Forms.ColumnHeader
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cld = New System.Windows.Forms.ColorDialog
        Me.lblMessage = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtID = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuLoadMessages = New System.Windows.Forms.MenuItem
        Me.mnuOpenTemplate = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuSaveMessages = New System.Windows.Forms.MenuItem
        Me.mnuSaveTemplate = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'txtColour
        '
        Me.txtColour.Location = New System.Drawing.Point(368, 32)
        Me.txtColour.Name = "txtColour"
        Me.txtColour.Size = New System.Drawing.Size(104, 20)
        Me.txtColour.TabIndex = 1
        Me.txtColour.Text = ""
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(64, 56)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(512, 20)
        Me.txtMessage.TabIndex = 2
        Me.txtMessage.Text = ""
        '
        'cmdColour
        '
        Me.cmdColour.Location = New System.Drawing.Point(480, 32)
        Me.cmdColour.Name = "cmdColour"
        Me.cmdColour.Size = New System.Drawing.Size(24, 16)
        Me.cmdColour.TabIndex = 3
        Me.cmdColour.Text = "..."
        '
        'lstMessages
        '
        Me.lstMessages.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.lstMessages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmID, Me.clmUnk_0, Me.clmMessage, Me.clmGroup, Me.clmrgba0, Me.clmrgba1, Me.clmrgba2, Me.clmrgba3, Me.clmItem_Sound, Me.clmSys_msg_ref, Me.clmUNK_10, Me.clmUNK_11, Me.clmUNK_12, Me.clmUNK_13, Me.clmUNK_14, Me.clmSub_msg, Me.clmType})
        Me.lstMessages.FullRowSelect = True
        Me.lstMessages.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMessages.HideSelection = False
        Me.lstMessages.Location = New System.Drawing.Point(8, 88)
        Me.lstMessages.MultiSelect = False
        Me.lstMessages.Name = "lstMessages"
        Me.lstMessages.Size = New System.Drawing.Size(664, 392)
        Me.lstMessages.TabIndex = 4
        Me.lstMessages.View = System.Windows.Forms.View.Details
        '
        'clmID
        '
        Me.clmID.Text = "ID"
        Me.clmID.Width = 38
        '
        'clmUnk_0
        '
        Me.clmUnk_0.Width = 0
        '
        'clmMessage
        '
        Me.clmMessage.Text = "Message"
        Me.clmMessage.Width = 511
        '
        'clmGroup
        '
        Me.clmGroup.Width = 0
        '
        'clmrgba0
        '
        Me.clmrgba0.Text = "Blue"
        Me.clmrgba0.Width = 34
        '
        'clmrgba1
        '
        Me.clmrgba1.Text = "Green"
        Me.clmrgba1.Width = 42
        '
        'clmrgba2
        '
        Me.clmrgba2.Text = "Red"
        Me.clmrgba2.Width = 33
        '
        'clmrgba3
        '
        Me.clmrgba3.Width = 0
        '
        'clmItem_Sound
        '
        Me.clmItem_Sound.Width = 0
        '
        'clmSys_msg_ref
        '
        Me.clmSys_msg_ref.Width = 0
        '
        'clmUNK_10
        '
        Me.clmUNK_10.Width = 0
        '
        'clmUNK_11
        '
        Me.clmUNK_11.Width = 0
        '
        'clmUNK_12
        '
        Me.clmUNK_12.Width = 0
        '
        'clmUNK_13
        '
        Me.clmUNK_13.Width = 0
        '
        'clmUNK_14
        '
        Me.clmUNK_14.Width = 0
        '
        'clmSub_msg
        '
        Me.clmSub_msg.Width = 0
        '
        'clmType
        '
        Me.clmType.Width = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(328, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Colour"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Message"
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(8, 496)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(664, 40)
        Me.lblMessage.TabIndex = 9
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(584, 48)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(88, 32)
        Me.cmdSave.TabIndex = 10
        Me.cmdSave.Text = "Save Text/Colour"
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(584, 8)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(88, 32)
        Me.cmdSearch.TabIndex = 11
        Me.cmdSearch.Text = "Search"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(336, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "ID"
        '
        'txtID
        '
        Me.txtID.Enabled = False
        Me.txtID.Location = New System.Drawing.Point(368, 8)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(104, 20)
        Me.txtID.TabIndex = 13
        Me.txtID.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(248, 480)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(192, 16)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Preview"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLoadMessages, Me.mnuOpenTemplate, Me.MenuItem4, Me.mnuExit})
        Me.MenuItem1.Text = "File"
        '
        'mnuLoadMessages
        '
        Me.mnuLoadMessages.Index = 0
        Me.mnuLoadMessages.Text = "Load Messages"
        '
        'mnuOpenTemplate
        '
        Me.mnuOpenTemplate.Index = 1
        Me.mnuOpenTemplate.Text = "Open Template"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSaveMessages, Me.mnuSaveTemplate})
        Me.MenuItem4.Text = "Save"
        '
        'mnuSaveMessages
        '
        Me.mnuSaveMessages.Index = 0
        Me.mnuSaveMessages.Text = "Messages"
        '
        'mnuSaveTemplate
        '
        Me.mnuSaveTemplate.Index = 1
        Me.mnuSaveTemplate.Text = "Template"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 3
        Me.mnuExit.Text = "Exit"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(688, 542)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstMessages)
        Me.Controls.Add(Me.cmdColour)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.txtColour)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "Eltedor's System editor"
        Me.ResumeLayout(False)

    End Sub

End Class
