' Exercises company data kept in SQL Server. It covers creating a database through the File menu,
' opening one by name and upsizing a Jet company file. It also covers returning to the SQL Server
' company after a cancelled login or through the recent-file list. The remaining tests run screen
' queries whose SQL Server branch must match the Jet results. NewCompany opens a test Jet company,
' then runs the New menu while Answer fills the server dialog and Yes confirms the message boxes,
' giving each test a fresh, uniquely named database. Globals the tests change are put back in
' Finally blocks or in Dispose. These are the product flavour, the security switch, the user, the
' paid-user count, the rights array and the stored data provider.
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' SQL Server companies, on the stand-in's server (a folder of the test HOME): made, opened,
''' upsized to and reopened through the File menu, and the screens' "SQL" branches run on one, with
''' the T-SQL rules their results rest on.
''' </summary>
Public Class SqlServerCompanyTests
    Implements IDisposable

    ''' <summary>
    ''' Every dialog is filled with this server, and the expected gs_DBDir text "&lt;database&gt; at
    ''' &lt;server&gt;" ends with it.
    ''' </summary>
    Private Const Server As String = "OFFICE\SQLEXPRESS"
    ''' <summary>
    ''' Captured when each test instance is built, so Dispose can restore the flavour after a test
    ''' sets "ENT".
    ''' </summary>
    Private ReadOnly fs_Flavor As String = gs_ProdFlavor

    ''' <summary>
    ''' Fills in the SQL Server dialog when it shows and presses OK; a refused one is closed. (Its owner
    ''' is let go, as the dialog isn't disposed and Mono's finalizer would lay the owner out again.)
    ''' </summary>
    Private Shared Sub Answer(ByVal ps_Database As String)
        ' Sets server and database, then presses kOK. When success is False the dialog is still
        ' open, so it is closed to let the menu call return.
        WhenShown(Of frmSSDB)(Sub(f)
                                  f.Owner = Nothing
                                  f.txtServer.Text = Server
                                  f.txtDatabase.Text = ps_Database
                                  ClickTool(f, "kOK")
                                  If Not f.success Then f.Close()
                              End Sub)
    End Sub

    ''' <summary>Answers a message box with Yes where it asks; its owner (the dialog) is let go as above.</summary>
    Private Shared Sub Yes(ByVal box As Form)
        ' The "&" mnemonic is stripped so "&Yes" matches. A box without a Yes button gets no
        ' click.
        box.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")?.PerformClick()
        box.Owner = Nothing
    End Sub

    ''' <summary>A company made by File > New Company > SQL Server Database, open; its database name.</summary>
    Private Shared Function NewCompany() As String
        TestCompany.Open()
        ' Format "N" gives 32 hex digits with no hyphens or braces, so every call names a database
        ' no other test uses.
        Dim ls As String = "Co " & Guid.NewGuid().ToString("N")
        Using d As New Dialogs(GetType(frmSSDB)) With {.Answer = AddressOf Yes}
            Answer(ls)
            Menu("mnuNewSSDB")
        End Using
        ' Loads the custom labels for the new company; later tests read gs_Employee_CusLabels and
        ' gs_Project_CusLabels.
        gp_FloodCustomLabels("ALL")
        Return ls
    End Function

    <Fact>
    Public Sub NewCompany_IsMadeFromTheSchemaAndOpened_ANameTakenIsRefused()
        Dim ls As String = NewCompany()
        Assert.Equal("SQL", gs_DataProvider)
        Assert.Equal("SQLOLEDB", cnGlobal.Provider)
        ' A SQL Server company's gs_DBDir reads "<database> at <server>", and the status bar adds
        ' the user in brackets.
        Assert.Equal(ls & " at " & Server, gs_DBDir)
        Assert.Contains(ls & " at " & Server & " (SUPERVISOR)", Main().sbFrmMain.Items(1).Text)
        ' The Bank type row shows the schema's starting rows were loaded.
        Assert.Equal("Bank", Scalar("SELECT AccountTypeName FROM AccountTypeList WHERE AccountTypeID = 2"))
        ' C1 is added so the refused second New can be checked: the count must still be 1
        ' afterwards.
        Exec("INSERT INTO Client (ClientID) VALUES ('C1')")

        Using d As New Dialogs(GetType(frmSSDB)) With {.Answer = AddressOf Yes}
            ' The upper-cased name is still reported as already existing.
            Answer(ls.ToUpper)
            Menu("mnuNewSSDB")
            Assert.True(d.Saw("already exists"))
        End Using
        ' Reconnects before counting, so the count reads the database that is current after the
        ' refused attempt.
        gp_cnGlobal(True)
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM Client"))
    End Sub

    <Fact>
    Public Sub Open_OpensADatabaseThatExists_AndRefusesANameThatDoesNot()
        Dim ls As String = NewCompany()
        ' Open returns the file's path and switches back to Jet. A failed open must leave that
        ' file company current.
        Dim ls_File As String = TestCompany.Open()
        Using d As New Dialogs(GetType(frmSSDB)) With {.Answer = AddressOf Yes}
            Answer("Nowhere")
            Menu("mnuOpenSSDB")
            Assert.True(d.Saw("Cannot open database ""Nowhere"""))
            Assert.Equal("JET", gs_DataProvider)
            ' gs_DBDir holds the path with backslashes, so the returned path's forward slashes are
            ' turned into backslashes before comparing.
            Assert.Equal(ls_File.Replace("/", "\"), gs_DBDir)

            Answer(ls)
            Menu("mnuOpenSSDB")
        End Using
        Assert.Equal("SQLOLEDB", cnGlobal.Provider)
        Assert.Equal(ls & " at " & Server, gs_DBDir)
    End Sub

    <Fact>
    Public Sub Upsize_CopiesEveryTableOfTheCompanyFileIntoANewDatabase_AndOpensIt()
        TestCompany.Open()
        Dim lg As Guid = Guid.NewGuid()
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Acme')")
        Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, TEDate, TEHours) VALUES (?, 'E1', 'P1', ?, 2.5)", lg, #3/4/2026#)
        ' Removing type 3 makes the file's AccountTypeList differ from the schema's starting rows.
        ' The count after upsizing must therefore equal ls_Types.
        Exec("DELETE FROM AccountTypeList WHERE AccountTypeID = 3")
        Dim ls_Types As String = Scalar("SELECT COUNT(*) FROM AccountTypeList")
        Using d As New Dialogs(GetType(frmSSDB)) With {.Answer = AddressOf Yes}
            Answer("Upsized " & lg.ToString("N"))
            Menu("mnuUpAccToSS")
        End Using
        Assert.Equal("SQLOLEDB", cnGlobal.Provider)
        Assert.Equal("Upsized " & lg.ToString("N") & " at " & Server, gs_DBDir)
        ' Lower-case 'c1' is expected to find 'C1' on the new database.
        Assert.Equal("Acme", Scalar("SELECT ClientCompany FROM Client WHERE ClientID = 'c1'"))
        ' The GUID and date are bound as parameters, and 2.5 hours comes back as "2.5".
        Assert.Equal("2.5", Scalar("SELECT TEHours FROM TimeEntry WHERE TEID = ? AND TEDate = ?", lg, #3/4/2026#))
        ' The company's own rows, not the schema's starting rows as well.
        Assert.Equal(ls_Types, Scalar("SELECT COUNT(*) FROM AccountTypeList"))
    End Sub

    ''' <summary>A company file whose login is cancelled under File > Open leaves the SQL Server company open, not the file.</summary>
    <Fact>
    Public Sub OpenCompanyFile_WhoseLoginIsCancelled_ReturnsToTheSqlServerCompany()
        Dim ls_File As String = TestCompany.Open()
        ' Turns on login security in the file company, so reopening it asks for a login.
        Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES ('SECURITY_LOGIN_SECURITY', '-1')")
        Dim ls As String = NewCompany()
        Using d As New Dialogs() With {.Answer = Sub(f)
                                                     If f.Text <> "Open Company" Then Exit Sub
                                                     ' The file dialog's name box and Open button are
                                                     ' private fields of the Windows Forms FileDialog,
                                                     ' reached by reflection to choose the file and press
                                                     ' Open.
                                                     Dim lo_Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                                     CType(GetType(FileDialog).GetField("fileNameComboBox", lo_Flags).GetValue(Main().diaFileOpen), ComboBox).Text = ls_File
                                                     CType(GetType(FileDialog).GetField("openSaveButton", lo_Flags).GetValue(Main().diaFileOpen), Button).PerformClick()
                                                 End Sub}
            Menu("mnuOpenADB")
            ' Seeing " Login: " confirms the file's login box appeared before the open fell back.
            Assert.True(d.Saw(" Login: "))
        End Using
        Assert.Equal("SQLOLEDB", cnGlobal.Provider)
        Assert.Equal(ls & " at " & Server, gs_DBDir)
    End Sub

    <Fact>
    Public Sub HotList_ReopensTheSqlServerCompany()
        Dim ls As String = NewCompany()
        ' After the file company is opened, the second hot-list entry is expected to be the SQL
        ' Server company.
        Main().fp_OpenAccessDB(True, TestCompany.Open())
        Assert.Equal("JET", gs_DataProvider)
        Menu("mnuFileHotlist2")
        Assert.Equal("SQLOLEDB", cnGlobal.Provider)
        Assert.Equal(ls & " at " & Server, gs_DBDir)
    End Sub

    ''' <summary>Quoted dates compare with date columns as dates, GUID columns with brace-less GUID text.</summary>
    <Fact>
    Public Sub ApprovalTree_TakesTheSqlBranch_QuotedDatesAndGuidTextCompareAsDatesAndGuids()
        NewCompany()
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName) VALUES ('E1', 'Ann', 'Lee')")
        ' One entry is 2 days old and one is 400 days old. Each is submitted with a WorkFlow row
        ' that links to its GUID as text.
        For Each li As Integer In {-2, -400}
            Dim lg As Guid = Guid.NewGuid()
            Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, TEDate, TEHours, ApprovalStatus) VALUES (?, 'E1', 'P1', 'Alpha', ?, 1.5, 1)", lg, Date.Today.AddDays(li))
            ' Guid.ToString() gives hyphenated text without braces, the form the GUID columns are
            ' compared with.
            Exec("INSERT INTO WorkFlow (LinkedRecordID, EntryType, WorkFlowType, WorkFlowAction, SentTo, LastUpdated) VALUES (?, 8, 'Time', 1, 'SUPERVISOR', ?)", lg.ToString(), Now)
        Next
        ' Set to JET before filling. The assert below shows fp_FillTreeNode sets it back to SQL
        ' from the open connection and takes the SQL branch.
        gs_DataProvider = "JET"
        Using lf As New frmNavCompany()
            lf.fp_FillTreeNode()
            Assert.Equal("SQL", gs_DataProvider)
            Assert.Equal("Submitted Time", lf.TN1.Nodes(0).Text)
            Assert.Equal("Ann Lee", lf.TN1.Nodes(0).Nodes(0).Text)
            ' A time node reads "project [hours]".
            Assert.Equal("Alpha [1.5]", lf.TN1.Nodes(0).Nodes(0).Nodes(0).Text)
        End Using
    End Sub

    ''' <summary>ISNULL(x, y), CASE with quoted dates, and + giving NULL when a part is NULL.</summary>
    <Fact>
    Public Sub CapacityCalendar_IsNullCaseAndNullConcatenation()
        NewCompany()
        Dim ld As Date = #12/14/2026#
        gs_ProdFlavor = "ENT"
        ' E2 has no last name. Joining the name with + gives NULL, and the calendar shows the ID
        ' "E2" instead.
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, Status, IsSub) VALUES ('E1', 'Eve', 'One', 'Active', 0), ('E2', 'Ed', NULL, 'Active', 0)")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ProjectStatus) VALUES ('P1', 'One', 'Active')")
        For Each ls_Emp As String In {"E1", "E2"}
            ' Each employee gets 30 units on P1 from one to two days after ld.
            Exec("INSERT INTO EmployeeProjectData (LineID, EmployeeID, ProjectID, ID, Units, IsExpense, IsItemGroup, IsEmployeeGroup, StartDate, EndDate) VALUES (?, ?, 'P1', 'A1', 30, 0, 0, 0, ?, ?)", Guid.NewGuid(), ls_Emp, ld.AddDays(1), ld.AddDays(2))
        Next
        ' Only E1 has time, 6 hours, so Actual Hours is 6 for E1 and 0 for E2 through ISNULL.
        Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, TEDate, TEHours, aHours) VALUES (?, 'E1', 'P1', ?, 6, 6)", Guid.NewGuid(), ld.AddDays(2))
        Using f As New frmAllocate
            f.Show()
            Application.DoEvents()
            f.cmbDate.Value = ld
            f.cmbViewByCal.Value = gs_Employee_CusLabels(0) & ", Hours"
            f.UltraTabControl1.SelectedTab = f.UltraTabControl1.Tabs("kCalView")
            Dim lf_Row As Func(Of String, UltraGridRow) = Function(e) f.gridCalView.Rows.Cast(Of UltraGridRow)().Single(Function(r) CStr(r.Cells("EmployeeID").Value) = e)
            Assert.Equal("Eve One", lf_Row("E1").Cells("EmpName").Value)
            Assert.Equal("E2", lf_Row("E2").Cells("EmpName").Value)
            Assert.Equal(6.0, CDbl(lf_Row("E1").Cells("Actual Hours").Value))
            Assert.Equal(0.0, CDbl(lf_Row("E2").Cells("Actual Hours").Value))
            ' For the view dated ld, E1's 30 units land in COL1 and COL2 stays 0.
            Assert.Equal(30.0, CDbl(lf_Row("E1").Cells("COL1").Value))
            Assert.Equal(0.0, CDbl(lf_Row("E1").Cells("COL2").Value))
        End Using
    End Sub

    ''' <summary>REPLACE(STR(units, 10, 2), ' ', ''): the units with two decimals, unpadded.</summary>
    <Fact>
    Public Sub PredecessorList_LabelsEachTaskWithItsUnitsInTwoDecimals()
        NewCompany()
        Exec("INSERT INTO Project (ProjectID, ProjectName, ProjectStatus) VALUES ('P1', 'One', 'Active')")
        Exec("INSERT INTO EmployeeProjectData (LineID, EmployeeID, ProjectID, ID, Units, IsExpense, IsItemGroup, IsEmployeeGroup) VALUES (?, 'E1', 'P1', 'A1', 7.5, 0, 0, 0)", Guid.NewGuid())
        Using f As New frmAllocate
            f.Show()
            Application.DoEvents()
            f.cmbViewBy.Value = gs_Project_CusLabels(0)
            f.cmbEmpPrj.Value = "P1"
            Application.DoEvents()
            ' STR(7.5, 10, 2) pads "7.50" to ten characters and REPLACE strips the spaces. The
            ' task ID joins employee, item, units and project with " | ".
            Assert.Equal("E1 | A1 | 7.50 | P1", CType(f.cmbPredecessorTask.DataSource, DataTable).Rows(0)("TaskID"))
        End Using
    End Sub

    ''' <summary>CONVERT(VARCHAR(10), GETDATE(), 126) compares as today: a schedule starting tomorrow isn't due.</summary>
    <Fact>
    Public Sub RecurringSchedules_AreDueFromTheirStartDay()
        NewCompany()
        Exec("INSERT INTO Project (ProjectID, ProjectStatus) VALUES ('P1', 'Active')")
        Dim lf_Due As Func(Of Date, Boolean) =
            Function(pd)
                ' Each check starts with no windows and a single schedule, so a
                ' frmRecurringSchedule on screen can only come from that schedule.
                CloseWindows()
                Exec("DELETE FROM RecurringSchedules")
                Exec("INSERT INTO RecurringSchedules (TransactionID, EmployeeID, ProjectID, StartDate, ProcessCounter, RecurOption, RecurValue, RecurInterval, isInActive) VALUES (?, 'SUPERVISOR', 'P1', ?, 0, 1, 0, 7, 0)", Guid.NewGuid(), pd)
                ' Enabling the recurring timer and waiting until it is switched off again lets its
                ' tick run. DoEvents then lets a due schedule's form appear.
                Main().tmrRecurring.Enabled = True
                WaitFor(Function() Not Main().tmrRecurring.Enabled)
                Application.DoEvents()
                Return Application.OpenForms.OfType(Of frmRecurringSchedule)().Any()
            End Function
        ' A schedule starting tomorrow is not due; one starting today is.
        Assert.False(lf_Due(Date.Today.AddDays(1)))
        Assert.True(lf_Due(Date.Today))
    End Sub

    ''' <summary>INSERT … (SELECT newid() AS …, name = 'date' …): copied members get new IDs and the date.</summary>
    <Fact>
    Public Sub PastingATaskWithNotifications_CopiesThemWithNewIDs()
        NewCompany()
        Exec("INSERT INTO Project (ProjectID, ProjectName, ProjectStatus) VALUES ('P1', 'One', 'Active')")
        Dim lg As Guid = Guid.NewGuid()
        Exec("INSERT INTO EmployeeProjectData (LineID, EmployeeID, ProjectID, ID, Units, IsExpense, IsItemGroup, IsEmployeeGroup, HasNotification) VALUES (?, 'E1', 'P1', 'A1', 8, 0, 0, 0, -1)", lg)
        ' The notification links to the line by its GUID wrapped in braces.
        Exec("INSERT INTO NotificationMembers (NotificationID, LinkedRecordID, EntryType, EmployeeID, NotifyUpon, NotificationMethod) VALUES (?, ?, 1, 'E2', 2, 1)", Guid.NewGuid(), "{" & lg.ToString & "}")
        Using d As New Dialogs(), f As New frmAllocate
            f.Show()
            Application.DoEvents()
            f.cmbViewBy.Value = gs_Project_CusLabels(0)
            f.cmbEmpPrj.Value = "P1"
            Application.DoEvents()
            ' The selected line is the one paste special copies.
            f.gridEmployeeProjectData.Rows(0).Selected = True
            ' The handler fills the paste special dialog with target P1 and notifications checked,
            ' then runs its OK step directly. Other boxes are ignored.
            d.Answer = Sub(box)
                           Dim g As frmGenDialog = TryCast(box, frmGenDialog)
                           If g Is Nothing Then Exit Sub
                           g.cmbAllocatePSProjectID.Value = "P1"
                           g.chkNotification.Checked = True
                           g.fp_AllocatePasteSpecialOK()
                       End Sub
            ' Invokes the private link handler by reflection, with lnkPasteSpecial as sender, so
            ' paste special runs with its dialog.
            f.GetType().GetMethod("lnkPaste_LinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {f.lnkPasteSpecial, New LinkLabelLinkClickedEventArgs(Nothing)})
        End Using
        ' Two distinct notification IDs for E2: the original and its copy.
        Assert.Equal("2", Scalar("SELECT COUNT(DISTINCT NotificationID) FROM NotificationMembers WHERE EmployeeID = 'E2' AND NotifyUpon = 2"))
        ' Exactly one row links to a record other than the original and was updated within the
        ' last five minutes (UTC): the copy, with its new ID and the current time.
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM NotificationMembers WHERE LinkedRecordID <> ? AND LastUpdated > ?", "{" & lg.ToString & "}", Date.UtcNow.AddMinutes(-5)))
    End Sub

    ''' <summary>IN ((SELECT …)) is a list of one value to SQL Server: an employee under control is offered each group he may use.</summary>
    <Fact>
    Public Sub AllocateByEmployee_OffersEachGroupOfTheActivitiesTheEmployeeMayUse()
        ' The rights array is cloned and the paid-user count kept so that Finally can restore
        ' both.
        Dim la_Rights() As Integer = CType(gi_AllocateHoursUnits.Clone(), Integer())
        Dim li_Users As Integer = gvi_NumOfPaidUsers
        NewCompany()
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, Status, IsSub) VALUES ('E1', 'Eve', 'Active', 0)")
        Exec("INSERT INTO Activity (ActivityID, ActivityDescription, IsInActive) VALUES ('A1', 'Design', 0), ('A2', 'Survey', 0)")
        Exec("INSERT INTO ActivityGroup (AGID, AGDesc, IsInActive) VALUES ('G1', 'Design work', 0), ('G2', 'Site work', 0)")
        Exec("INSERT INTO ActivityGroupDetail (AGID, ActivityID) VALUES ('G1', 'A1'), ('G2', 'A2')")
        ' ControlType 2 rows put activities A1 and A2 under control for E1.
        Exec("INSERT INTO EmployeeControl (EmployeeID, ControlType, ControlID) VALUES ('E1', 2, 'A1'), ('E1', 2, 'A2')")
        Try
            gb_SecurityOn = True : gs_UserID = "E1" : gvi_NumOfPaidUsers = 5
            For i As Integer = 0 To gi_AllocateHoursUnits.Length - 1
                ' Every right is set to 1 except index 6, which is set to 0.
                gi_AllocateHoursUnits(i) = If(i = 6, 0, 1)
            Next
            Using d As New Dialogs(), f As New frmAllocate
                f.Show()
                f.cmbViewBy.Value = gs_Employee_CusLabels(0)
                f.cmbEmpPrj.Value = "E1"
                Application.DoEvents()
                ' Only rows with a nonzero IsGroup are groups; both G1 and G2 must be offered,
                ' compared in sorted order.
                Assert.Equal({"G1", "G2"}, f.cmbItemIDForGrid.Rows.Cast(Of UltraGridRow)().Where(Function(r) CInt(r.Cells("IsGroup").Value) <> 0).Select(Function(r) CStr(r.Cells("ID").Value)).OrderBy(Function(x) x).ToArray())
            End Using
        Finally
            gb_SecurityOn = False : gs_UserID = "SUPERVISOR" : gvi_NumOfPaidUsers = li_Users
            ' CopyTo writes the saved values back into the same array object that the global
            ' refers to.
            la_Rights.CopyTo(gi_AllocateHoursUnits, 0)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        gs_ProdFlavor = fs_Flavor
        ' Stores JET as the data provider, so the next start does not try a SQL Server company.
        GetRegistrySettings.gp_WritetoReg(gs_StartupRegPath, "DataProvider", "JET")
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
