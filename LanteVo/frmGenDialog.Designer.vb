Partial Class frmGenDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmbddList As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents utxtListName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblListname As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents txtNewPwdVerify As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrentPwd As System.Windows.Forms.TextBox
    Friend WithEvents lblNewPwdVerify As System.Windows.Forms.Label
    Friend WithEvents lblDCAAPassword As System.Windows.Forms.Label
    Friend WithEvents lblNewPwd As System.Windows.Forms.Label
    Friend WithEvents pnlDCAAPassword As System.Windows.Forms.Panel
    Friend WithEvents txtNewPwd As System.Windows.Forms.TextBox
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents lblProjectID As System.Windows.Forms.Label
    Friend WithEvents lblPSEmployeeID As System.Windows.Forms.Label
    Friend WithEvents cmbAllocatePSEmployeeID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbAllocateItemID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblAllocateItemID As System.Windows.Forms.Label
    Friend WithEvents cmbAllocatePSProjectID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmbMemo As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbRef As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents _UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents TBSpell As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents txtAllocatePSIncStartDate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAllocatePSIncEndDate As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbCOA As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Label8 As Label
    Friend WithEvents cmbMergeAccountID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents cmbToDoTEProjectID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents txtToDoTEHours As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents lblToDoTEEmployeeID As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents lblToDoTEActivityID As Label
    Friend WithEvents lblToDoTEProjectID As Label
    Friend WithEvents cmbToDoTEEmployeeID As Infragistics.Win.UltraWinGrid.UltraCombo
End Class
