Imports System.Data.OleDb
Imports System.Reflection
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The main window as a user works it in the tests: its menu items and explorer-bar items are
''' clicked, the windows they open modally are driven once shown, and records are entered in the
''' open company beforehand.
''' </summary>
Friend Module MainWindow

    ''' <summary>The main window, shown, with its tools live.</summary>
    Friend Function Main() As frmMain
        If Not frmMain.DefInstance.Visible Then frmMain.DefInstance.Show()
        frmMain.DefInstance.fb_IgnoreToolClick = False
        gvi_NumOfPaidUsers = 5
        Return frmMain.DefInstance
    End Function

    ''' <summary>Clicks the item of the main window's menus whose tool has this key.</summary>
    Friend Sub Menu(ByVal ps_Key As String)
        Dim lo_Item As ToolStripItem = Items(Main()).First(Function(i) TypeOf i.Tag Is ToolBase AndAlso String.Equals(CType(i.Tag, ToolBase).Key, ps_Key, StringComparison.OrdinalIgnoreCase) AndAlso CType(i.Tag, ToolBase).OwningMenu IsNot Nothing)
        lo_Item.PerformClick()
    End Sub

    ''' <summary>Clicks the item of a form's toolbar whose tool has this key; False when it is greyed.</summary>
    Friend Function ClickTool(ByVal pf As Form, ByVal ps_Key As String) As Boolean
        Dim lo_Item As ToolStripItem = Items(pf).FirstOrDefault(Function(i) TypeOf i.Tag Is ToolBase AndAlso CType(i.Tag, ToolBase).Key = ps_Key)
        If lo_Item Is Nothing OrElse Not lo_Item.Enabled Then Return False
        lo_Item.PerformClick()
        Return True
    End Function

    Private Function Items(ByVal pc As Control) As IEnumerable(Of ToolStripItem)
        Dim lo_All As New List(Of ToolStripItem)
        Dim lo_Pending As New Stack(Of ToolStripItemCollection)
        For Each lo_Strip As ToolStrip In Controls(pc).OfType(Of ToolStrip)()
            lo_Pending.Push(lo_Strip.Items)
        Next
        Do While lo_Pending.Count > 0
            For Each lo As ToolStripItem In lo_Pending.Pop()
                lo_All.Add(lo)
                If TypeOf lo Is ToolStripDropDownItem Then lo_Pending.Push(CType(lo, ToolStripDropDownItem).DropDownItems)
            Next
        Loop
        Return lo_All
    End Function

    ''' <summary>A control and all the controls inside it.</summary>
    Friend Function Controls(ByVal pc As Control) As IEnumerable(Of Control)
        Return {pc}.Concat(pc.Controls.Cast(Of Control)().SelectMany(Function(c) Controls(c)))
    End Function

    ''' <summary>Clicks the explorer-bar item with this tag.</summary>
    Friend Sub ExplorerItem(ByVal ps_Tag As String)
        Dim lf As frmMain = Main()
        Dim lo_Item As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = lf.MainExpBar.Groups.Cast(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup)() _
            .SelectMany(Function(g) g.Items.Cast(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem)()).First(Function(i) CStr(i.Tag) = ps_Tag)
        GetType(frmMain).GetMethod("MainExpBar_ItemClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(lf, New Object() {lf.MainExpBar, New Infragistics.Win.UltraWinExplorerBar.ItemEventArgs(lo_Item)})
    End Sub

    ''' <summary>Runs pa once on the first window of type T that shows (a modal one included).</summary>
    Friend Sub WhenShown(Of T As Form)(ByVal pa As Action(Of T))
        Dim lo_Timer As New Timer With {.Interval = 50}
        AddHandler lo_Timer.Tick,
            Sub()
                Dim lf As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                If lf Is Nothing Then Exit Sub
                lo_Timer.Dispose()
                pa(lf)
            End Sub
        lo_Timer.Start()
    End Sub

    ''' <summary>Runs the message loop until the condition holds (at most about 10 s).</summary>
    Friend Sub WaitFor(ByVal pCond As Func(Of Boolean))
        Dim ld As Date = Now.AddSeconds(10)
        Do Until pCond() OrElse Now > ld
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Friend Sub Exec(ByVal ps_Sql As String, ByVal ParamArray pa As Object())
        Using lcmd As New OleDbCommand(ps_Sql, cnGlobal)
            For Each lo As Object In pa
                lcmd.Parameters.AddWithValue("?", lo)
            Next
            lcmd.ExecuteNonQuery()
        End Using
    End Sub

    Friend Function Scalar(ByVal ps_Sql As String, ByVal ParamArray pa As Object()) As String
        Using lcmd As New OleDbCommand(ps_Sql, cnGlobal)
            For Each lo As Object In pa
                lcmd.Parameters.AddWithValue("?", lo)
            Next
            Return Convert.ToString(lcmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>Closes every window but the main window.</summary>
    Friend Sub CloseWindows()
        For Each lf As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not TypeOf f Is frmMain).ToList()
            lf.Dispose()
        Next
    End Sub

End Module
