' Declares the designer-side part of a Windows Forms window: its Dispose override and the controls
' it holds. The controls include six numbered slots (ImgN panel, lblN label, lnkN link label), six
' further links, three expandable Infragistics group boxes, a tree, a list view and a grid. It
' also keeps string fields for each slot, a public role string, a theme name, a colour, and a
' Point and Boolean pair. Because the class is Partial, the fields declared here are visible to
' the form's other part.
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmNavRole
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True), not from
        ' finalization; the Nothing check covers forms whose designer created no container
        ' components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whatever the flag is, so the form's handle and child controls are
        ' still released after the component list.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the other partial part bind to these controls; assigning
    ''' a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents PnlMain1 As System.Windows.Forms.Panel
    Friend WithEvents Img3 As System.Windows.Forms.Panel
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents Img2 As System.Windows.Forms.Panel
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents Img1 As System.Windows.Forms.Panel
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents Img6 As System.Windows.Forms.Panel
    Friend WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents Img5 As System.Windows.Forms.Panel
    Friend WithEvents lbl5 As System.Windows.Forms.Label
    Friend WithEvents Img4 As System.Windows.Forms.Panel
    Friend WithEvents lbl4 As System.Windows.Forms.Label
    Friend WithEvents lnk6 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk3 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk5 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk4 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblClose As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lnk12 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk11 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk10 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk9 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk8 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnk7 As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlNavRoleBanner As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Each expandable group box is paired with the UltraExpandableGroupBoxPanel declared after it,
    ''' which is the container that holds the group's contents.
    ''' </summary>
    Friend WithEvents GrpSubmittedTEEL As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents GrpRemainders As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel3 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents GrpMessages As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel2 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents TN1 As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents chkViewbyProject As System.Windows.Forms.CheckBox
    Friend WithEvents lblTERefresh As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents UltraListView1 As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents gridMessage As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblRefreshMessage As System.Windows.Forms.Label

    Private objReminder As frmReminder
    ''' <summary>
    ''' Fields follow the control numbering 1 to 6, so fs_ImgN, fs_ImgN_Glow and fs_ImgN_Off belong
    ''' with panel ImgN; a change to the slot count has to touch every group here.
    ''' </summary>
    Dim fs_Img1 As String
    Dim fs_Img1_Glow As String
    Dim fs_Img1_Off As String
    Dim fs_Img2 As String
    Dim fs_Img2_Glow As String
    Dim fs_Img2_Off As String
    Dim fs_Img3 As String
    Dim fs_Img3_Glow As String
    Dim fs_Img3_Off As String
    Dim fs_Img4 As String
    Dim fs_Img4_Glow As String
    Dim fs_Img4_Off As String
    Dim fs_Img5 As String
    Dim fs_Img5_Glow As String
    Dim fs_Img5_Off As String
    Dim fs_Img6 As String
    Dim fs_Img6_Glow As String
    Dim fs_Img6_Off As String
    ''' <summary>
    ''' One tag string per image slot, again numbered 1 to 6 to match Img1 through Img6.
    ''' </summary>
    Dim fs_Img1_Tag As String
    Dim fs_Img2_Tag As String
    Dim fs_Img3_Tag As String
    Dim fs_Img4_Tag As String
    Dim fs_Img5_Tag As String
    Dim fs_Img6_Tag As String
    ''' <summary>
    ''' Label and link strings cover only slots 1 to 6, so links lnk7 to lnk12 have no matching
    ''' string field.
    ''' </summary>
    Dim fs_lbl1 As String
    Dim fs_lbl2 As String
    Dim fs_lbl3 As String
    Dim fs_lbl4 As String
    Dim fs_lbl5 As String
    Dim fs_lbl6 As String
    Dim fs_lnk1 As String
    Dim fs_lnk2 As String
    Dim fs_lnk3 As String
    Dim fs_lnk4 As String
    Dim fs_lnk5 As String
    Dim fs_lnk6 As String

    ''' <summary>
    ''' The only Public field here, so code outside the form can assign it directly; it starts as
    ''' Nothing.
    ''' </summary>
    Public UseRole As String
    ''' <summary>
    ''' Starts False until assigned.
    ''' </summary>
    Dim fb_GlowOn As Boolean

    ''' <summary>
    ''' Point is a structure, so this starts at (0, 0), and the Boolean below starts False.
    ''' </summary>
    Private _StartXY As Point
    Private _MouseDown As Boolean

    Dim fs_CurrentTheme As String


 
    ''' <summary>
    ''' Color is a structure, so this holds Color.Empty until assigned.
    ''' </summary>
    Private workflowcolor As Color


End Class
