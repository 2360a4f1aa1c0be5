<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskPaneControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.trvMyMatters = New System.Windows.Forms.TreeView
        Me.btnSendTaskPane = New System.Windows.Forms.Button
        Me.btnAbout = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'trvMyMatters
        '
        Me.trvMyMatters.CausesValidation = False
        Me.trvMyMatters.Dock = System.Windows.Forms.DockStyle.Top
        Me.trvMyMatters.FullRowSelect = True
        Me.trvMyMatters.HideSelection = False
        Me.trvMyMatters.Location = New System.Drawing.Point(0, 0)
        Me.trvMyMatters.Name = "trvMyMatters"
        Me.trvMyMatters.Size = New System.Drawing.Size(300, 200)
        Me.trvMyMatters.TabIndex = 0
        '
        'btnSendTaskPane
        '
        Me.btnSendTaskPane.Location = New System.Drawing.Point(150, 206)
        Me.btnSendTaskPane.Name = "btnSendTaskPane"
        Me.btnSendTaskPane.Size = New System.Drawing.Size(100, 30)
        Me.btnSendTaskPane.TabIndex = 1
        Me.btnSendTaskPane.Text = "Send && File"
        Me.btnSendTaskPane.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(25, 206)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(100, 30)
        Me.btnAbout.TabIndex = 2
        Me.btnAbout.Text = "About"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'TaskPaneControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnSendTaskPane)
        Me.Controls.Add(Me.trvMyMatters)
        Me.MinimumSize = New System.Drawing.Size(300, 0)
        Me.Name = "TaskPaneControl"
        Me.Size = New System.Drawing.Size(300, 239)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnSendTaskPane As Button
    Public WithEvents trvMyMatters As TreeView
    Friend WithEvents btnAbout As System.Windows.Forms.Button

End Class
