' Sets up one multipurpose dialog whose size, toolbar, visible tab and data all depend on
' DialogType: payment detail, account merge (COA), custom list editing, DCAA password, allocate
' paste special and to-do time entry. DialogType must be set before fp_InitializeForm runs,
' because every branch there, the Load handler and the toolbar handler read it to choose their
' behaviour. fp_InitializeForm lays the form out and loads that mode's data, and frmGenDialog_Load
' refines the password layout and restores the saved position. TB_ToolClick routes each toolbar
' key to the handler for the current mode. The custom list mode keeps a shared DataSet and two
' adapters that its later delete and save steps write back through.
#Region " Option Statements "

Option Explicit On

#End Region

#Region " Imports Statements "

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinSpellChecker
Imports Infragistics.Win.UltraWinGrid

#End Region

Partial Public Class frmGenDialog
    Inherits System.Windows.Forms.Form

#Region " Controls "

#End Region

#Region " Variable Declaration "

    ''' <summary>
    ''' Kept in the string field m_DialogType: the setter converts the enum with CStr and the getter
    ''' converts it back with CType, so every mode check in this form goes through that round trip.
    ''' </summary>
    Public Property DialogType() As DlgType
        Get
            Return CType(m_DialogType, DlgType)
        End Get
        Set(ByVal Value As DlgType)
            m_DialogType = CStr(Value)
        End Set
    End Property

#End Region

#Region " arrays Using In Form "

    ''' <summary>
    ''' Keeps the object the caller passes by assigning it to foArray, for use elsewhere in the
    ''' form.
    ''' </summary>
    Friend Sub fp_SetArray(ByRef loArray As Object)
        foArray = loArray
    End Sub

#End Region

#Region "Form Related Functions"

    ''' <summary>
    ''' Each branch sets the bounds, shows only the toolbar tools that mode uses, selects the one
    ''' tab holding its controls, and then loads its data. Any exception goes to
    ''' gp_ExceptionHandler, so a failing query leaves the form partly set up instead of throwing to
    ''' the caller. A DialogType that matches no branch keeps the designer defaults.
    ''' </summary>
    Private Sub fp_InitializeForm()
        Me.BackColor = gc_FormColor

        Dim ltSize As System.Drawing.Size
        Try
            ' Setting Size, MinimumSize and MaximumSize all to 584 by 230, together with
            ' FixedDialog, pins this mode to one size.
            If DialogType = DlgType.PaymentDetail Then
                ' The method combo starts on company custom label 21, which fp_FillUnboundCombos
                ' also puts in the method list.
                Me.cmbMethod.Text = gs_Company_CusLabels(21)
                ltSize.Width = 584
                ltSize.Height = 230
                Me.Size = ltSize
                Me.MinimumSize = ltSize
                Me.MaximumSize = ltSize

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog

                ' New, Tools, Save and Cancel are hidden, and OK and Close keep their designer
                ' visibility; OK here runs fp_SendValueToMI.
                TB.Tools("kNew").SharedProps.Visible = False
                TB.Tools("kTools").SharedProps.Visible = False
                TB.Tools("kSave").SharedProps.Visible = False
                TB.Tools("kCancel").SharedProps.Visible = False

                tbGenDlg.Tabs("tbManInvPay").Selected = True
                ' Fills the method, reference and memo combos used by this tab.
                fp_FillUnboundCombos()
            ElseIf DialogType = DlgType.COA Then
                ' Fixed at 350 by 200 the same way as the payment mode; OK later runs fp_Merge and
                ' returns DialogResult.OK.
                ltSize.Width = 350
                ltSize.Height = 200
                Me.Size = ltSize
                Me.MinimumSize = ltSize
                Me.MaximumSize = ltSize

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                TB.Tools("kNew").SharedProps.Visible = False
                TB.Tools("kTools").SharedProps.Visible = False
                TB.Tools("kSave").SharedProps.Visible = False
                TB.Tools("kCancel").SharedProps.Visible = False

                tbGenDlg.Tabs("tbCOA").Selected = True
                ' Loads the account choices that the merge on OK works from.
                fp_FillMergeAccountID()
            ElseIf DialogType = DlgType.CustomList Then
                ' Only the minimum is fixed. A MaximumSize of 0 by 0 means no upper limit in
                ' Windows Forms, so with a Sizable border this is the only resizable mode.
                ltSize.Width = 470
                ltSize.Height = 529
                Me.MinimumSize = ltSize
                ltSize.Width = 0
                ltSize.Height = 0
                Me.MaximumSize = ltSize

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                TB.Tools("kNew").SharedProps.Visible = True
                TB.Tools("kTools").SharedProps.Visible = True
                TB.Tools("kSave").SharedProps.Visible = True
                TB.Tools("kCancel").SharedProps.Visible = True
                ' OK is both hidden and disabled because editing here goes through New, Save,
                ' Cancel and the delete tools instead.
                TB.Tools("kOk").SharedProps.Visible = False
                TB.Tools("kOk").SharedProps.Enabled = False
                TB.Tools("kTools").SharedProps.Caption = "Delete"

                tbGenDlg.Tabs("tbCustomList").Selected = True

                '****************************************
                'Define dataadapter for CustomddTextList
                '****************************************
                dsCustomFields = New DataSet
                ' The list table and its detail table are filled into the same dsCustomFields.
                ' Each OleDbCommandBuilder attaches to its adapter, so later Update calls can
                ' generate INSERT, UPDATE and DELETE from the SELECT * schema.
                daCustomddList = New OleDbDataAdapter("SELECT * FROM CustomddList;", cnGlobal)

                'Add records to the dataset
                daCustomddList.Fill(dsCustomFields, "CustomddList")

                'Add a command builder to generate INSERT, DELETE,
                'and UPDATE statements.
                Dim cmb As OleDbCommandBuilder = New OleDbCommandBuilder(daCustomddList)
                'And set the datasource for the combo.
                cmbddList.DataSource = dsCustomFields.Tables("CustomddList")

                '*****************************************
                'Define dataadapter for CustomddListetail
                '*****************************************

                'Define the adapter.
                daCustomddListDetail = New OleDbDataAdapter("SELECT * FROM CustomddListDetail;", cnGlobal)

                'Add records to the dataset
                daCustomddListDetail.Fill(dsCustomFields, "CustomddListDetail")

                'Add a command builder to generate INSERT, DELETE,
                'and UPDATE statements.
                Dim cmb2 As OleDbCommandBuilder = New OleDbCommandBuilder(daCustomddListDetail)
                'And set the datasource for the grid.
                gridCustomListDetail.DataSource = dsCustomFields.Tables("CustomddListDetail")

                ' DropDown style lets the user type in the combo, while LimitToList holds the
                ' value to entries that exist in the bound table.
                With cmbddList
                    .DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDown
                    .LimitToList = True
                End With

                ' Opens in display mode on the existing lists rather than in new-list mode.
                fp_NewMode(False)
            ElseIf DialogType = DlgType.DCAAPassword Then
                ' The settings lookup returns "" when no DCAA password is stored. In that case the
                ' current-password controls are disabled and focus goes straight to the new
                ' password.
                Dim lsDCAAPwd As String

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                TB.Tools("kNew").SharedProps.Visible = False
                TB.Tools("kTools").SharedProps.Visible = False
                TB.Tools("kSave").SharedProps.Visible = False
                TB.Tools("kCancel").SharedProps.Visible = False
                TB.Tools("kOk").SharedProps.Visible = True
                TB.Tools("kClose").SharedProps.Visible = True

                tbGenDlg.Tabs("tbDCAAPassword").Selected = True
                ' The Load handler later tests txtCurrentPwd.Enabled to choose between Set and
                ' Change captions, so it depends on this step having run first.
                lsDCAAPwd = gf_GetSettings("GENERAL", "DCAAPASSWORD", "String", "")
                If lsDCAAPwd = "" Then
                    Me.lblDCAAPassword.Enabled = False
                    Me.txtCurrentPwd.Enabled = False
                    Me.txtNewPwd.Focus()
                Else
                    Me.txtCurrentPwd.Focus()
                End If
                ' DialogResult starts as Cancel, so the caller sees Cancel unless the OK path
                ' changes it.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            ElseIf DialogType = DlgType.AllocatePasteSpecial Then
                ' MinimumSize equal to MaximumSize at 365 by 435 fixes the size without setting
                ' Size directly.
                ltSize.Width = 365
                ltSize.Height = 435
                Me.MinimumSize = ltSize
                Me.MaximumSize = ltSize

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                TB.Tools("kNew").SharedProps.Visible = False
                TB.Tools("kTools").SharedProps.Visible = False
                TB.Tools("kSave").SharedProps.Visible = False
                TB.Tools("kCancel").SharedProps.Visible = False
                TB.Tools("kOk").SharedProps.Visible = True
                TB.Tools("kClose").SharedProps.Visible = True

                tbGenDlg.Tabs("tbAllocatePasteSpecial").Selected = True

                Me.DialogResult = Windows.Forms.DialogResult.Cancel

                'Labels on this form are not custom (per company)
                'We should avoid using "Employee" or "Project" in these labels
                lblPSEmployeeID.Text = gs_Employee_CusLabels(0) + ":"
                lblProjectID.Text = gs_Project_CusLabels(0) + ":"
            ElseIf DialogType = DlgType.ToDoTE Then

                ' The spell-check toolbar is docked inside the memo panel, so it belongs to the
                ' memo editor rather than to the form.
                TBSpell.DockWithinContainer = Me.pnlToDoTEMemo
                ltSize.Width = 376
                ltSize.Height = 460
                Me.MinimumSize = ltSize
                Me.MaximumSize = ltSize

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                TB.Tools("kNew").SharedProps.Visible = False
                TB.Tools("kTools").SharedProps.Visible = False
                TB.Tools("kSave").SharedProps.Visible = False
                TB.Tools("kCancel").SharedProps.Visible = True
                TB.Tools("kOk").SharedProps.Visible = True
                TB.Tools("kClose").SharedProps.Visible = False

                tbGenDlg.Tabs("tbToDoTE").Selected = True

                Me.DialogResult = Windows.Forms.DialogResult.Cancel

                'Labels on this form are not custom (per company)
                'We should avoid using "Employee" or "Project" in these labels
                lblToDoTEEmployeeID.Text = gs_Employee_CusLabels(0) + ":"
                lblToDoTEProjectID.Text = gs_Project_CusLabels(0) + ":"
                lblToDoTEActivityID.Text = gs_ActivityCode_CusLabels(0) + ":"
                ' The hours field starts at "0" rather than empty.
                txtToDoTEHours.Text = "0"

                ' The employee and activity combos are filled with an empty string argument, and
                ' the project combo is filled afterwards.
                fp_ToDoTE_cmbEmployeeID("")
                fp_ToDoTE_cmbActivityID("")
                fp_ToDoTE_cmbProjectID()

                'Make toolbar visible: Focus won't be set in Load event so set toolbar visible here
                TBSpell.Toolbars(0).Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.True

            End If

        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try

    End Sub


    ''' <summary>
    ''' Position the form in the last saved position and size
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmGenDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the DCAA password mode is relaid out here. Controls are placed at fixed offsets
        ' from pnlDCAAPassword, e.g. the label at panel X + 40, Y + 44. After that, the position
        ' saved for this mode is restored.
        Dim ltLoc As System.Drawing.Point
        Dim ltSize As System.Drawing.Size
        If DialogType = DlgType.DCAAPassword Then
            ' When fb_DCAAPasswordChange is False, only the current-password field is kept: the
            ' new and verify controls are hidden and the form shrinks to 315 by 196.
            If fb_DCAAPasswordChange = False Then
                ltSize.Width = 315
                ltSize.Height = 196
                Me.MinimumSize = ltSize
                Me.MaximumSize = ltSize
                ' The text box sits 3 pixels higher than its label (41 against 44) and 67 pixels
                ' to its right.
                ltLoc.X = pnlDCAAPassword.Location.X + 40
                ltLoc.Y = pnlDCAAPassword.Location.Y + 44
                lblDCAAPassword.Location = ltLoc
                ltLoc.X = pnlDCAAPassword.Location.X + 107
                ltLoc.Y = pnlDCAAPassword.Location.Y + 41
                txtCurrentPwd.Location = ltLoc
                lblNewPwd.Visible = False
                lblNewPwdVerify.Visible = False
                txtNewPwd.Visible = False
                txtNewPwdVerify.Visible = False
                Me.Text = "Change DCAA settings"
            Else
                ' The full change layout is 345 by 239, with the current-password pair moved up to
                ' make room for the new and verify fields.
                ltSize.Width = 345
                ltSize.Height = 239
                Me.MinimumSize = ltSize
                Me.MaximumSize = ltSize
                ltLoc.X = pnlDCAAPassword.Location.X + 40
                ltLoc.Y = pnlDCAAPassword.Location.Y + 31
                lblDCAAPassword.Location = ltLoc
                ltLoc.X = pnlDCAAPassword.Location.X + 148
                ltLoc.Y = pnlDCAAPassword.Location.Y + 28
                txtCurrentPwd.Location = ltLoc
                lblDCAAPassword.Text = "Current Password:"
                ' A disabled current-password box means fp_InitializeForm found no stored
                ' password, so the dialog becomes "Set" rather than "Change".
                If txtCurrentPwd.Enabled = False Then
                    Me.Text = "Set DCAA Password"
                    TB.Tools("kOk").SharedProps.Caption = "Set"
                Else
                    Me.Text = "Change DCAA Password"
                    TB.Tools("kOk").SharedProps.Caption = "Change"
                End If
            End If
        End If

        ' The gate checks for a Top value under the form name alone. The actual Top and Left are
        ' read from the subkey formed by Me.Name, a backslash and the DialogType name, so each
        ' mode keeps its own position. When a value is missing there, the current Top or Left is
        ' the default and the form stays put.
        If gf_GetRegSetting("BQ2013", Me.Name, "Top", "") <> "" Then
            Me.Top = CInt(gf_GetRegSetting("BQ2013", Me.Name + "\" + DialogType.ToString(), "Top", CStr(Me.Top)))
            Me.Left = CInt(gf_GetRegSetting("BQ2013", Me.Name + "\" + DialogType.ToString(), "Left", CStr(Me.Left)))
        End If


    End Sub

#End Region

#Region "Fill combos"

    ''' <summary>
    ''' The method list is nine fixed strings. Two of them come from company label 21: the label as
    ''' it is, and "E-" followed by the label in upper case.
    ''' </summary>
    Private Sub fp_FillUnboundCombos()
        Dim lsMethod() As String = {"Cash", gs_Company_CusLabels(21), "Credit Card", "EFT", "Money Order", "Other", "PayPal", "E-" + gs_Company_CusLabels(21).ToUpper, "Wire Transfer"}
        Dim lsSql As String

        'Method should be different combo but for now string that will be used by 
        'gp_RecordMoved for UI instead of ... combo (and in the future will be configurable)
        cmbMethod.DataSource = Nothing
        cmbMethod.DataSource = lsMethod

        'Get Check nums
        Try
            ' Called with True before the queries that use cnGlobal.
            gp_cnGlobal(True)
            ' Both combos list only distinct, non-null, non-empty values already entered on
            ' payments. If a query throws, the error is swallowed and the combos not yet bound
            ' stay as they were.
            lsSql = "SELECT distinct PayRef FROM Payment Where (PayRef Is Not Null And  PayRef <> '');"
            cmbRef.DataSource = gf_GetDataTable(lsSql, cnGlobal)

            lsSql = "SELECT distinct PayMemo FROM Payment Where (PayMemo Is Not Null And  PayMemo <> '');"
            cmbMemo.DataSource = gf_GetDataTable(lsSql, cnGlobal)

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Drop Down Events"

    ''' <summary>
    ''' Hides the column header and applies the shared colour scheme to the method drop-down.
    ''' </summary>
    Private Sub cmbMethod_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbMethod.InitializeLayout
        e.Layout.Bands(0).ColHeadersVisible = False
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)

    End Sub

    ''' <summary>
    ''' Before the list opens, the single column is widened to the combo's width, so the list lines
    ''' up with the control.
    ''' </summary>
    Private Sub cmbMethod_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbMethod.BeforeDropDown
        With cmbMethod
            .DisplayLayout.Bands(0).Columns(0).Width = .Width
        End With
    End Sub

    ''' <summary>
    ''' Key handling is passed to gp_ddkeyup for the method combo.
    ''' </summary>
    Private Sub cmbMethod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbMethod.KeyDown
        gp_ddkeyup(e, cmbMethod, True)
    End Sub

#End Region

#Region "Toolbars Clicks"

    ''' <summary>
    ''' Dispatches first on the tool key and then on DialogType, so one button means different
    ''' things per mode. Empty PaymentDetail cases make those keys do nothing in that mode.
    ''' </summary>
    Private Sub TB_ToolClick(ByVal sender As System.Object, _
                             ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) _
                Handles TB.ToolClick
        Dim liHelpId As Integer

        Select Case e.Tool.Key
            Case "kHelp"
                ' -1 marks a mode with no help topic, so gp_ShowHelp is skipped. Any error from
                ' showing help is ignored.
                liHelpId = -1
                Select Case DialogType
                    Case DlgType.PaymentDetail
                        liHelpId = 664
                    Case DlgType.CustomList
                        liHelpId = 662
                    Case DlgType.DCAAPassword
                        liHelpId = 667
                    Case DlgType.AllocatePasteSpecial
                        liHelpId = 823
                    Case DlgType.COA
                        liHelpId = 824
                    Case DlgType.ToDoTE
                        liHelpId = 821
                End Select
                Try
                    If liHelpId <> -1 Then
                        gp_ShowHelp(CShort(liHelpId), Me)
                    End If
                Catch ex As Exception
                End Try

            ' PaymentDetail and COA close here after their work, and COA also sets
            ' DialogResult.OK. The other modes hand off to their own OK routines, which decide
            ' whether to close.
            Case "kOK"
                Select Case DialogType
                    Case DlgType.PaymentDetail
                        fp_SendValueToMI()
                        Me.Close()
                    Case DlgType.DCAAPassword
                        fp_DCAAPasswordOK()
                    Case DlgType.AllocatePasteSpecial
                        fp_AllocatePasteSpecialOK()
                    Case DlgType.COA
                        fp_Merge()
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                    Case DlgType.ToDoTE
                        fp_ToDoTESave()
                End Select
            Case "kClose"
                Select Case DialogType
                    Case DlgType.PaymentDetail, DlgType.CustomList, DlgType.DCAAPassword, DlgType.AllocatePasteSpecial, DlgType.COA, DlgType.ToDoTE
                        Me.Close()
                End Select
            ' Only the custom list mode reacts, switching to new-list mode.
            Case "kNew"
                Select Case DialogType
                    Case DlgType.PaymentDetail

                    Case DlgType.CustomList
                        fp_NewMode(True)
                End Select
            Case "kSave"
                Select Case DialogType
                    Case DlgType.PaymentDetail
                    Case DlgType.CustomList
                        ' Saves the custom list edits held in dsCustomFields.
                        fp_SaveCustomList()
                End Select
            Case "kCancel"
                Select Case DialogType
                    Case DlgType.PaymentDetail
                    Case DlgType.CustomList
                        fp_NewMode(False)
                    Case DlgType.ToDoTE
                        Me.Close()
                End Select
            ' Nothing happens without a selected list. Otherwise the confirmation text depends on
            ' how many CustomLabel rows reference the list's ID.
            Case "kDelete"
                Select Case DialogType
                    Case DlgType.PaymentDetail
                    Case DlgType.CustomList
                        Dim lsMsg As String
                        Dim lsCnt As String
                        Dim lr_Button As MsgBoxResult
                        Dim loRows() As DataRow

                        If cmbddList.SelectedRow Is Nothing Then Exit Select

                        lsMsg = "Are you sure you want to delete the selected List?"

                        'Get count of each reference before deleting list columns
                        lsCnt = "SELECT Count(*) FROM CustomLabel WHERE ListID "
                        ' GUID literals differ by provider: for "SQL" the ID is quoted as '{id}',
                        ' and for any other provider it is written as {guid {id}}.
                        If gs_DataProvider = "SQL" Then
                            lsCnt &= " = '{" & cmbddList.SelectedRow.Cells(0).Value.ToString & "}'"
                        Else
                            lsCnt &= " = {guid {" & cmbddList.SelectedRow.Cells(0).Value.ToString & "}}"
                        End If
                        lsCnt = gf_ExecuteQueryScalar(lsCnt, cnGlobal, False)
                        ' An empty or "0" count keeps the plain question. Any other result, such
                        ' as "3", switches to the in-use warning.
                        If lsCnt.Trim = "" Or lsCnt.Trim = "0" Then

                            'do not append to message

                        Else
                            'list in use
                            lsMsg = "The custom list is in use." + Microsoft.VisualBasic.vbCrLf + _
                            "Are you sure you want to delete it?" + Microsoft.VisualBasic.vbCrLf + _
                            Microsoft.VisualBasic.vbCrLf + _
                            "Note: 'UI Type' will be set to 'List' wherever this custom list is used."
                        End If


                        ' Button2 is the default, so pressing Enter answers No.
                        lr_Button = MessageBox.Show(lsMsg, My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        If lr_Button = MsgBoxResult.Yes Then

                            'Update all columns that use this custom list prior to deleting the list.
                            'UI Type becomes List (no way to convert column to drop down)
                            lsCnt = "UPDATE CustomLabel SET UIType = 'ddListAuto', cFieldType = 'String', FieldSize = NULL WHERE ListID="
                            If gs_DataProvider = "SQL" Then
                                lsCnt &= "  '{" & cmbddList.SelectedRow.Cells(0).Value.ToString & "}'"
                            Else
                                lsCnt &= " {guid {" & cmbddList.SelectedRow.Cells(0).Value.ToString & "}}"
                            End If
                            gf_ExecuteQuery(lsCnt, Nothing)

                            lsCnt = "UPDATE CustomLabel SET ListID = NULL WHERE ListID="
                            If gs_DataProvider = "SQL" Then
                                lsCnt &= "  '{" & cmbddList.SelectedRow.Cells(0).Value.ToString & "}'"
                            Else
                                lsCnt &= " {guid {" & cmbddList.SelectedRow.Cells(0).Value.ToString & "}}"
                            End If
                            gf_ExecuteQuery(lsCnt, Nothing)

                            'also delete all items in this list
                            lsCnt = "DELETE FROM CustomddListDetail WHERE ListID="
                            If gs_DataProvider = "SQL" Then
                                lsCnt &= "  '{" & cmbddList.SelectedRow.Cells(0).Value.ToString & "}'"
                            Else
                                lsCnt &= " {guid {" & cmbddList.SelectedRow.Cells(0).Value.ToString & "}}"
                            End If
                            gf_ExecuteQuery(lsCnt, Nothing)

                            'Locate the row that represents the list item in the list to delete. 
                            loRows = dsCustomFields.Tables("CustomddList").Select("ListID='" & cmbddList.SelectedRow.Cells(0).Value.ToString & "'")

                            'delete it
                            loRows(0).Delete()
                            'Update the adapters
                            daCustomddList.Update(dsCustomFields.Tables("CustomddList"))


                            ' With lists left, the form returns to display mode. With none, it
                            ' switches to new mode, since there is nothing to display.
                            If cmbddList.Rows.Count > 0 Then
                                fp_NewMode(False)
                            Else
                                'No custom list so can't remain in Display mod
                                fp_NewMode(True)
                            End If

                            ' The event log line joins user ID, area, action and list text,
                            ' separated by "~", Chr(246) and "~".
                            WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Custom List~" & Chr(246) & "~Delete~" & Chr(246) & "~" & cmbddList.Text)

                        End If

                End Select
            Case "kDeleteItem"
                Select Case DialogType
                    Case DlgType.PaymentDetail
                    Case DlgType.CustomList
                        'Make sure user wants to delete selected items (x checked)
                        If Not gridCustomListDetail.Selected.Rows Is Nothing AndAlso gridCustomListDetail.Selected.Rows.Count > 0 Then
                            gridCustomListDetail.DeleteSelectedRows()
                        End If
                End Select
        End Select

    End Sub

#End Region

End Class
