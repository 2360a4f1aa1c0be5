<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAlternateEmailFolder = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNoFile = New System.Windows.Forms.TextBox()
        Me.chkAutoRefresh = New System.Windows.Forms.CheckBox()
        Me.chkShowSendToMyMatters = New System.Windows.Forms.CheckBox()
        Me.chkShowSendToMyFavourites = New System.Windows.Forms.CheckBox()
        Me.chkShowSendToFavourite = New System.Windows.Forms.CheckBox()
        Me.chkShowSendAsFiled = New System.Windows.Forms.CheckBox()
        Me.chkShowSendOnly = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbxAddress = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnAddDomain = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAddAddress = New System.Windows.Forms.Button()
        Me.lbxCurrent = New System.Windows.Forms.ListBox()
        Me.ctxmAddress = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ctxmAddress.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtAlternateEmailFolder)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtNoFile)
        Me.GroupBox1.Controls.Add(Me.chkAutoRefresh)
        Me.GroupBox1.Controls.Add(Me.chkShowSendToMyMatters)
        Me.GroupBox1.Controls.Add(Me.chkShowSendToMyFavourites)
        Me.GroupBox1.Controls.Add(Me.chkShowSendToFavourite)
        Me.GroupBox1.Controls.Add(Me.chkShowSendAsFiled)
        Me.GroupBox1.Controls.Add(Me.chkShowSendOnly)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(399, 242)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(177, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Alternative default email folder name"
        '
        'txtAlternateEmailFolder
        '
        Me.txtAlternateEmailFolder.Location = New System.Drawing.Point(16, 212)
        Me.txtAlternateEmailFolder.Name = "txtAlternateEmailFolder"
        Me.txtAlternateEmailFolder.Size = New System.Drawing.Size(365, 20)
        Me.txtAlternateEmailFolder.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "'No file' text (in subject line only)"
        '
        'txtNoFile
        '
        Me.txtNoFile.Location = New System.Drawing.Point(16, 164)
        Me.txtNoFile.Name = "txtNoFile"
        Me.txtNoFile.Size = New System.Drawing.Size(366, 20)
        Me.txtNoFile.TabIndex = 8
        '
        'chkAutoRefresh
        '
        Me.chkAutoRefresh.AutoSize = True
        Me.chkAutoRefresh.Location = New System.Drawing.Point(262, 23)
        Me.chkAutoRefresh.Name = "chkAutoRefresh"
        Me.chkAutoRefresh.Size = New System.Drawing.Size(83, 17)
        Me.chkAutoRefresh.TabIndex = 7
        Me.chkAutoRefresh.Text = "Auto refresh"
        Me.chkAutoRefresh.UseVisualStyleBackColor = True
        '
        'chkShowSendToMyMatters
        '
        Me.chkShowSendToMyMatters.AutoSize = True
        Me.chkShowSendToMyMatters.Location = New System.Drawing.Point(20, 115)
        Me.chkShowSendToMyMatters.Name = "chkShowSendToMyMatters"
        Me.chkShowSendToMyMatters.Size = New System.Drawing.Size(148, 17)
        Me.chkShowSendToMyMatters.TabIndex = 4
        Me.chkShowSendToMyMatters.Text = "Show Send to My Matters"
        Me.chkShowSendToMyMatters.UseVisualStyleBackColor = True
        '
        'chkShowSendToMyFavourites
        '
        Me.chkShowSendToMyFavourites.AutoSize = True
        Me.chkShowSendToMyFavourites.Location = New System.Drawing.Point(20, 92)
        Me.chkShowSendToMyFavourites.Name = "chkShowSendToMyFavourites"
        Me.chkShowSendToMyFavourites.Size = New System.Drawing.Size(162, 17)
        Me.chkShowSendToMyFavourites.TabIndex = 3
        Me.chkShowSendToMyFavourites.Text = "Show Send to My Favourites"
        Me.chkShowSendToMyFavourites.UseVisualStyleBackColor = True
        '
        'chkShowSendToFavourite
        '
        Me.chkShowSendToFavourite.AutoSize = True
        Me.chkShowSendToFavourite.Location = New System.Drawing.Point(20, 68)
        Me.chkShowSendToFavourite.Name = "chkShowSendToFavourite"
        Me.chkShowSendToFavourite.Size = New System.Drawing.Size(140, 17)
        Me.chkShowSendToFavourite.TabIndex = 2
        Me.chkShowSendToFavourite.Text = "Show Send to Favourite"
        Me.chkShowSendToFavourite.UseVisualStyleBackColor = True
        '
        'chkShowSendAsFiled
        '
        Me.chkShowSendAsFiled.AutoSize = True
        Me.chkShowSendAsFiled.Location = New System.Drawing.Point(20, 45)
        Me.chkShowSendAsFiled.Name = "chkShowSendAsFiled"
        Me.chkShowSendAsFiled.Size = New System.Drawing.Size(120, 17)
        Me.chkShowSendAsFiled.TabIndex = 1
        Me.chkShowSendAsFiled.Text = "Show Send as Filed"
        Me.chkShowSendAsFiled.UseVisualStyleBackColor = True
        '
        'chkShowSendOnly
        '
        Me.chkShowSendOnly.AutoSize = True
        Me.chkShowSendOnly.Location = New System.Drawing.Point(20, 22)
        Me.chkShowSendOnly.Name = "chkShowSendOnly"
        Me.chkShowSendOnly.Size = New System.Drawing.Size(105, 17)
        Me.chkShowSendOnly.TabIndex = 0
        Me.chkShowSendOnly.Text = "Show Send Only"
        Me.chkShowSendOnly.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(240, 468)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(328, 468)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbxAddress)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.btnAddDomain)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.btnAddAddress)
        Me.GroupBox2.Controls.Add(Me.lbxCurrent)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 252)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 208)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Excluded addresses/domains"
        '
        'lbxAddress
        '
        Me.lbxAddress.FormattingEnabled = True
        Me.lbxAddress.Location = New System.Drawing.Point(8, 20)
        Me.lbxAddress.Name = "lbxAddress"
        Me.lbxAddress.Size = New System.Drawing.Size(160, 173)
        Me.lbxAddress.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(228, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(121, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Add from current email ?"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(180, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Domain"
        '
        'btnAddDomain
        '
        Me.btnAddDomain.Location = New System.Drawing.Point(176, 116)
        Me.btnAddDomain.Name = "btnAddDomain"
        Me.btnAddDomain.Size = New System.Drawing.Size(48, 24)
        Me.btnAddDomain.TabIndex = 20
        Me.btnAddDomain.Text = "<-"
        Me.btnAddDomain.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(176, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Address"
        '
        'btnAddAddress
        '
        Me.btnAddAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddAddress.Location = New System.Drawing.Point(176, 64)
        Me.btnAddAddress.Name = "btnAddAddress"
        Me.btnAddAddress.Size = New System.Drawing.Size(48, 24)
        Me.btnAddAddress.TabIndex = 18
        Me.btnAddAddress.Text = "<-"
        Me.btnAddAddress.UseVisualStyleBackColor = True
        '
        'lbxCurrent
        '
        Me.lbxCurrent.FormattingEnabled = True
        Me.lbxCurrent.Location = New System.Drawing.Point(228, 44)
        Me.lbxCurrent.Name = "lbxCurrent"
        Me.lbxCurrent.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbxCurrent.Size = New System.Drawing.Size(168, 147)
        Me.lbxCurrent.TabIndex = 17
        '
        'ctxmAddress
        '
        Me.ctxmAddress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdd, Me.mnuEdit, Me.mnuDelete})
        Me.ctxmAddress.Name = "ctxmAddress"
        Me.ctxmAddress.Size = New System.Drawing.Size(108, 70)
        '
        'mnuAdd
        '
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.Size = New System.Drawing.Size(107, 22)
        Me.mnuAdd.Text = "Add"
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(107, 22)
        Me.mnuEdit.Text = "Edit"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(107, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(418, 498)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmOptions"
        Me.Text = "Enhanced EMM Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ctxmAddress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAlternateEmailFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNoFile As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSendToMyMatters As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSendToMyFavourites As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSendToFavourite As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSendAsFiled As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowSendOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnAddDomain As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAddAddress As System.Windows.Forms.Button
    Friend WithEvents lbxCurrent As System.Windows.Forms.ListBox
    Friend WithEvents lbxAddress As System.Windows.Forms.ListBox
    Friend WithEvents ctxmAddress As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
End Class
