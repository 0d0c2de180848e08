' Declares the controls and form-level state for a deposits form, with the form split across
' partial class files and marked as designer generated. The fields include a DataSet, four
' OleDbDataAdapters, a separate DataTable and several Boolean flags, but none of them is read or
' assigned here. The only behaviour shown is Dispose, which releases the designer's component
' container before the base form cleans up.
Imports System.Data.OleDb
Imports BQClientWiz2013.Common_Procedures

Imports CurrencyTextBoxControl
Imports BQControlFocus2013

Imports BQClientWiz2013.PrintDefaults

Imports BQMaximizeDialog2013
Imports QBFC13Lib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAPDeposits

    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in the other parts of this partial class attach to these controls'
    ''' events through Handles clauses, so renaming a field breaks those handlers.
    ''' </summary>
    Friend WithEvents cmbBankAccount As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents dtpDepositDate As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents gridUnDepositedPayments As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblDepositTotal As System.Windows.Forms.Label
    Friend WithEvents lblDeposit As System.Windows.Forms.Label
    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmDeposits_Fill_Panel As System.Windows.Forms.Panel
    ''' <summary>
    ''' These four dock areas sit on the form's edges and hold whatever toolbars the TB manager
    ''' docks there.
    ''' </summary>
    Friend WithEvents _frmDeposits_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmDeposits_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmDeposits_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmDeposits_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblDepositTo As System.Windows.Forms.Label
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents pnlUnDepositedGrid As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBankBalance As System.Windows.Forms.TextBox
    Friend WithEvents cmbGridAccounts As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbGridDepositor As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbGridPayMethod As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents utcDeposits As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents utcpDepositGeneral As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents utpcMakeDeposit As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents utcpPreviousDeposits As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtMemoFake As System.Windows.Forms.TextBox
    Friend WithEvents llblHowDoI As System.Windows.Forms.LinkLabel
    Friend WithEvents cmnuHowDoI As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuHowDoI2 As System.Windows.Forms.MenuItem

    ' GLOBALS:
    Dim fds_APDeposit As DataSet
    ''' <summary>
    ''' Each OleDbDataAdapter carries its own select, insert, update and delete commands, so the
    ''' four adapters are configured independently.
    ''' </summary>
    Dim fda_APTransactionTable As OleDbDataAdapter
    Dim fda_APTransactionDetail As OleDbDataAdapter
    Dim fda_Deposit As OleDbDataAdapter
    Dim fda_DepositDetails As OleDbDataAdapter
    ''' <summary>
    ''' This DataTable is declared on its own, outside fds_APDeposit.
    ''' </summary>
    Dim fdt_GridDepositsDataSource As DataTable
    ''' <summary>
    ''' fbAllowRead is Friend and so visible to other code in the assembly, while the remaining
    ''' flags are Dim and private to this class, starting False until set.
    ''' </summary>
    Friend fbAllowRead As Boolean
    Dim fbAllowAddNew As Boolean
    Dim fbAllowUpdate As Boolean
    Dim fbAllowDelete As Boolean
    Dim fb_NeedsLayout As Boolean

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs if disposing the
        ' components throws.
        Try
            ' components stays Nothing when the designer created no container-owned components,
            ' and AndAlso skips the call in that case and when disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
