Partial Class frmGenDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmbToDoTEActivityID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents dtpToDoTEDate As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtToDoTEDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtToDoTEMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents txtToDoTEFakeMemo As System.Windows.Forms.TextBox
    Friend WithEvents pnlToDoTEMemo As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMemo As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotification As System.Windows.Forms.CheckBox
    Friend WithEvents chkPredecessor As System.Windows.Forms.CheckBox
    Friend WithEvents TabManInvPay_Dialog As Infragistics.Win.UltraWinTabControl.UltraTabPageControl

End Class
