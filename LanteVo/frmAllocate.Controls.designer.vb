Partial Class frmAllocate
    Inherits System.Windows.Forms.Form

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmAllocate_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _frmAllocate_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmAllocate_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmAllocate_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmAllocate_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmbEmpPrj As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblEmpProj As System.Windows.Forms.Label
    Friend WithEvents chkShowVendors As System.Windows.Forms.CheckBox
    Friend WithEvents cmbViewBy As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbItemIDForGrid As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbEmployeeIDForGrid As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbProjectIDForGrid As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lnkCopy As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkPaste As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents lnkPasteSpecial As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlGANTT As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents gvGANTT As Infragistics.Win.UltraWinGanttView.UltraGanttView
    Friend WithEvents chkConflict As System.Windows.Forms.CheckBox
    Friend WithEvents printGanttChart As Infragistics.Win.UltraWinGanttView.UltraGanttViewPrintDocument
    Friend WithEvents cmbPrioity As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbPredecessorTask As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents grpExpMemoBox As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents grpExpMemo As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents txtmemoFake As System.Windows.Forms.TextBox

    Friend WithEvents _grpExpMemo_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _grpExpMemo_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _grpExpMemo_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _grpExpMemo_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PrintPreviewDlg As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents TBSpell As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _grpExpMemo_Toolbars_Dock_Area_1_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _grpExpMemo_Toolbars_Dock_Area_1_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _grpExpMemo_Toolbars_Dock_Area_1_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _grpExpMemo_Toolbars_Dock_Area_1_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea

    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
End Class
