' Declares the designer-generated half of the allocation form. Its controls are tab pages, two
' Infragistics grids, a date editor, combo editors with labels, and an OleDb data adapter whose
' select, insert, update and delete commands are held as separate fields. Dispose releases the
' designer component container before the base form, and the private fields below hold state for
' the form's other partial code.
Imports VB = Microsoft.VisualBasic

Imports System.Windows.Forms
Imports System.Math

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports CrystalDecisions.CrystalReports.Engine
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      ' The Finally makes sure the base form is disposed even if disposing the component container
      ' throws.
      Try
         ' Components are released only when disposing is True, so a call from the finalizer skips
         ' them.
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
   Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
   Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
   Friend WithEvents gridCalView As Infragistics.Win.UltraWinGrid.UltraGrid
   Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
   Friend WithEvents cmbDate As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
   Friend WithEvents cmbViewByCal As Infragistics.Win.UltraWinEditors.UltraComboEditor
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents Label28 As System.Windows.Forms.Label
   Friend WithEvents cmbInterval As Infragistics.Win.UltraWinEditors.UltraComboEditor
   Friend WithEvents Label2 As System.Windows.Forms.Label
   ''' <summary>
   ''' WithEvents lets handlers attach through Handles clauses, and this adapter goes with the four
   ''' OleDb command fields declared just after it.
   ''' </summary>
   Friend WithEvents da_EmpProjData As System.Data.OleDb.OleDbDataAdapter
   Friend WithEvents OleDbDeleteCommand As System.Data.OleDb.OleDbCommand
   Friend WithEvents OleDbInsertCommand As System.Data.OleDb.OleDbCommand
   Friend WithEvents OleDbSelectCommand As System.Data.OleDb.OleDbCommand
   Friend WithEvents OleDbUpdateCommand As System.Data.OleDb.OleDbCommand
   Friend WithEvents gridEmployeeProjectData As Infragistics.Win.UltraWinGrid.UltraGrid

   '********************* Private Constants & variables
   Private f_dtLastRefreshed As Date
   Private fs_DeleteInfo As String

   Dim dtGanttData As DataTable
   Dim fdtGANTT As DataTable
   Dim isNewRow As Boolean
   Dim fb_isMouseDown As Boolean
#Disable Warning IDE0044 ' Add readonly modifier
   Private fs_FirstDayStr As String
#Enable Warning IDE0044 ' Add readonly modifier

   Private fs_FromDateString As String
   Private fn_DelayValue As Integer
   ''' <summary>
   ''' With no As clause, this field is typed Object.
   ''' </summary>
   Private fb_EndDateChanged
   Private fb_TaskCompleted As Boolean

   Private fd_LastGanttViewDate As Date
End Class
