<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpellCheck
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblWord As System.Windows.Forms.Label
    Friend WithEvents txtWord As System.Windows.Forms.TextBox
    Friend WithEvents lblChangeTo As System.Windows.Forms.Label
    Friend WithEvents txtChangeTo As System.Windows.Forms.TextBox
    Friend WithEvents lblSuggestions As System.Windows.Forms.Label
    Friend WithEvents lstSuggestions As System.Windows.Forms.ListBox
    Friend WithEvents cmdIgnore As System.Windows.Forms.Button
    Friend WithEvents cmdIgnoreAll As System.Windows.Forms.Button
    Friend WithEvents cmdChange As System.Windows.Forms.Button
    Friend WithEvents cmdChangeAll As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblWord = New System.Windows.Forms.Label
        Me.txtWord = New System.Windows.Forms.TextBox
        Me.lblChangeTo = New System.Windows.Forms.Label
        Me.txtChangeTo = New System.Windows.Forms.TextBox
        Me.lblSuggestions = New System.Windows.Forms.Label
        Me.lstSuggestions = New System.Windows.Forms.ListBox
        Me.cmdIgnore = New System.Windows.Forms.Button
        Me.cmdIgnoreAll = New System.Windows.Forms.Button
        Me.cmdChange = New System.Windows.Forms.Button
        Me.cmdChangeAll = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblWord, txtWord
        '
        Me.lblWord.AutoSize = True
        Me.lblWord.Location = New System.Drawing.Point(12, 12)
        Me.lblWord.Text = "Not in dictionary:"
        Me.txtWord.Location = New System.Drawing.Point(12, 30)
        Me.txtWord.ReadOnly = True
        Me.txtWord.Size = New System.Drawing.Size(260, 20)
        Me.txtWord.TabStop = False
        '
        'lblChangeTo, txtChangeTo
        '
        Me.lblChangeTo.AutoSize = True
        Me.lblChangeTo.Location = New System.Drawing.Point(12, 58)
        Me.lblChangeTo.Text = "Change &to:"
        Me.txtChangeTo.Location = New System.Drawing.Point(12, 76)
        Me.txtChangeTo.Size = New System.Drawing.Size(260, 20)
        Me.txtChangeTo.TabIndex = 0
        '
        'lblSuggestions, lstSuggestions
        '
        Me.lblSuggestions.AutoSize = True
        Me.lblSuggestions.Location = New System.Drawing.Point(12, 104)
        Me.lblSuggestions.Text = "Suggestio&ns:"
        Me.lstSuggestions.Location = New System.Drawing.Point(12, 122)
        Me.lstSuggestions.Size = New System.Drawing.Size(260, 108)
        Me.lstSuggestions.TabIndex = 1
        '
        'Buttons: the Tag is what the button chooses
        '
        Me.cmdIgnore.Location = New System.Drawing.Point(290, 28)
        Me.cmdIgnore.Size = New System.Drawing.Size(98, 24)
        Me.cmdIgnore.TabIndex = 2
        Me.cmdIgnore.Tag = "Ignore"
        Me.cmdIgnore.Text = "&Ignore"
        Me.cmdIgnoreAll.Location = New System.Drawing.Point(290, 58)
        Me.cmdIgnoreAll.Size = New System.Drawing.Size(98, 24)
        Me.cmdIgnoreAll.TabIndex = 3
        Me.cmdIgnoreAll.Tag = "IgnoreAll"
        Me.cmdIgnoreAll.Text = "I&gnore All"
        Me.cmdChange.Location = New System.Drawing.Point(290, 98)
        Me.cmdChange.Size = New System.Drawing.Size(98, 24)
        Me.cmdChange.TabIndex = 4
        Me.cmdChange.Tag = "Change"
        Me.cmdChange.Text = "&Change"
        Me.cmdChangeAll.Location = New System.Drawing.Point(290, 128)
        Me.cmdChangeAll.Size = New System.Drawing.Size(98, 24)
        Me.cmdChangeAll.TabIndex = 5
        Me.cmdChangeAll.Tag = "ChangeAll"
        Me.cmdChangeAll.Text = "Change A&ll"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(290, 206)
        Me.cmdCancel.Size = New System.Drawing.Size(98, 24)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'frmSpellCheck
        '
        Me.AcceptButton = Me.cmdChange
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(400, 242)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblWord, Me.txtWord, Me.lblChangeTo, Me.txtChangeTo, Me.lblSuggestions, Me.lstSuggestions, Me.cmdIgnore, Me.cmdIgnoreAll, Me.cmdChange, Me.cmdChangeAll, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpellCheck"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Spelling"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
