' Handles clicks on the add-on menu tools: each known tool key picks a registry location for a
' product's install folder plus a product web page, and the handler opens the folder when one is
' found or the page otherwise.
Partial Public Class frmMain
    Inherits Form


#Region "Main Menu Events"

    Public Sub mnuAddOns(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Starts as Nothing, so a key not matched below leaves no path; VB's <> treats Nothing
        ' like an empty string, which sends such a click to the web branch with ls_WebURL also
        ' still Nothing.
        Dim ls_AppPath As String = Nothing
        Dim ls_InstallDirKeyname As String
        Dim ls_RegKeyname As String
        Dim ls_WebURL As String = Nothing

        ' While fb_IgnoreToolClick is set, tool clicks open nothing at all.
        If fb_IgnoreToolClick Then Exit Sub

        ' Each case sets the install folder from that product's registry key, or an empty path for
        ' products with no local install, plus the page to fall back on.
        Select Case e.Tool.Key
            Case "keTools"
                ls_RegKeyname = "Software\BRINOMEX\ET2011"
                ls_InstallDirKeyname = "InstallDir"
                ' An empty result from this lookup sends the click to the web page instead of a
                ' folder.
                ls_AppPath = gf_GetfromReg(ls_RegKeyname, ls_InstallDirKeyname)
                ls_WebURL = "http://www.brinomex.com/ProductOverview.asp?prodId=ET"

            Case "kAgent"
                ls_RegKeyname = "Software\BRINOMEX\AG2011"
                ls_InstallDirKeyname = "InstallDir"
                ls_AppPath = gf_GetfromReg(ls_RegKeyname, ls_InstallDirKeyname)
                ls_WebURL = "http://www.brinomex.com/ProductOverview.asp?prodId=AG"

            Case "kAssistant"
                ls_RegKeyname = "Software\BRINOMEX\AS2011"
                ls_InstallDirKeyname = "InstallDir"
                ls_AppPath = gf_GetfromReg(ls_RegKeyname, ls_InstallDirKeyname)
                ls_WebURL = "http://www.brinomex.com/ProductOverview.asp?prodId=AS"

            Case "kOutlook"
                ' No registry lookup here, so this product always goes to its web page.
                ls_AppPath = ""
                ls_WebURL = "http://www.brinomex.com/ProductOverview.asp?prodId=OL"

            Case "kPalm"
                ls_RegKeyname = "Software\BRINOMEX\BQPalm 2011"
                ls_InstallDirKeyname = "InstallDir"
                ls_AppPath = gf_GetfromReg(ls_RegKeyname, ls_InstallDirKeyname)
                ls_WebURL = "http://www.brinomex.com/ProductOverview.asp?prodId=PM"

            Case "kCE"
                ls_RegKeyname = "Software\BRINOMEX\CE2011"
                ls_InstallDirKeyname = "InstallDir"
                ls_AppPath = gf_GetfromReg(ls_RegKeyname, ls_InstallDirKeyname)
                ls_WebURL = "http://www.brinomex.com/ProductOverview.asp?prodId=CE"

            Case "kHR"
                ls_RegKeyname = "Software\BRINOMEX\BQHR2011"
                ls_InstallDirKeyname = "InstallDir"
                ls_AppPath = gf_GetfromReg(ls_RegKeyname, ls_InstallDirKeyname)
                ls_WebURL = "http://www.brinomex.com/ProductOverview.asp?prodId=HR"

            Case "kWebSuite"
                ls_AppPath = ""
                ls_WebURL = "http://www.brinomex.com/ProductOverview.asp?prodId=WS"

            Case "kMobile"
                ls_AppPath = ""
                ls_WebURL = "http://www.brinomex.com/Productinfo.asp?prodid=bqmobile"
        End Select
        ' Errors from the retry in the Catch are dropped, so no exception leaves this handler.
        Try
            ' Only an empty or Nothing path takes the web branch; any other text is started as
            ' given.
            If ls_AppPath <> "" Then
                Dim ls_URL As String = ls_AppPath
                ' Starting a folder path hands it to the shell, which shows the folder; if that
                ' throws, the Catch opens the page.
                System.Diagnostics.Process.Start(ls_URL)
            Else
                ' If this call throws, the Catch calls it once more with the same URL.
                gp_RunProcess(ls_WebURL)
            End If
        Catch ex As Exception
            ' A failed folder launch falls back to the web page.
            Try
                ' gp_RunProcess says so when nothing opens the page.
                gp_RunProcess(ls_WebURL)
            Catch s As Exception
            End Try
        End Try
    End Sub

#End Region

End Class
