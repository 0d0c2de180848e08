Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The program's strings and images (My Project/Resources.resx, images in Resources/).</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("LanteVo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AddNewText() As String
            Get
                Return ResourceManager.GetString("AddNewText", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property APMessage() As String
            Get
                Return ResourceManager.GetString("APMessage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ApplicationName() As String
            Get
                Return ResourceManager.GetString("ApplicationName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property BasicMessage() As String
            Get
                Return ResourceManager.GetString("BasicMessage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property CompanyName() As String
            Get
                Return ResourceManager.GetString("CompanyName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property DeleteRows() As String
            Get
                Return ResourceManager.GetString("DeleteRows", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property LiteMessage() As String
            Get
                Return ResourceManager.GetString("LiteMessage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MsgDataDeleted() As String
            Get
                Return ResourceManager.GetString("MsgDataDeleted", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MsgDataUpdated() As String
            Get
                Return ResourceManager.GetString("MsgDataUpdated", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MsgNothingSelected() As String
            Get
                Return ResourceManager.GetString("MsgNothingSelected", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MsgPermissions() As String
            Get
                Return ResourceManager.GetString("MsgPermissions", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MsgRecordSave() As String
            Get
                Return ResourceManager.GetString("MsgRecordSave", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property PhoneSales() As String
            Get
                Return ResourceManager.GetString("PhoneSales", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property PhoneSupport() As String
            Get
                Return ResourceManager.GetString("PhoneSupport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property PhoneTollFree() As String
            Get
                Return ResourceManager.GetString("PhoneTollFree", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ProductAppendCode() As String
            Get
                Return ResourceManager.GetString("ProductAppendCode", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ProMessage() As String
            Get
                Return ResourceManager.GetString("ProMessage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ThisWizardAlreadyOpen() As String
            Get
                Return ResourceManager.GetString("ThisWizardAlreadyOpen", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property WebSite() As String
            Get
                Return ResourceManager.GetString("WebSite", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property AddNew() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AddNew", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property AutoComplete_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AutoComplete_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property AutoFit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AutoFit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Back() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Back", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BestFit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BestFit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Bold16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bold16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Bullets16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bullets16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Calendar16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Calendar16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Cancel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property CenterAlign16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CenterAlign16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Change() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Change", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property CheckRegister() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckRegister", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Client() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Client", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Close() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Close", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property CloseGray() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloseGray", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property CloseSmall14x14() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloseSmall14x14", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Collapse_17x17() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Collapse_17x17", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ColumnChooser() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ColumnChooser", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Copy16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Copy16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Cut16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cut16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Details() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Details", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Download() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Download", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Email() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Email", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Employee() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Employee", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Excel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Expand_17x17() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Expand_17x17", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Filter() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Filter", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Find16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Find16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FromBudget2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FromBudget2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Group() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Group", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Help() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property HowDoI17x17() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HowDoI17x17", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Italics16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Italics16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Journalentries() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Journalentries", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Layout() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Layout", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property LeftAlign() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LeftAlign", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Linked16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Linked16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property LogAll() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogAll", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property LogTime() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogTime", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Merge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Merge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Paste16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Paste16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Paste_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Paste_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property PrintReport() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PrintReport", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Redo_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Redo_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Refresh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Refresh_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Reverseselect() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Reverseselect", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property RightAlign16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RightAlign16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Select1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Select1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SelectAll() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SelectAll", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SendTo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SendTo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SendToQB() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SendToQB", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Show() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Show", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SpellCheck16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SpellCheck16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property StartGridIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StartGridIcon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property StartTime() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StartTime", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Stop1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Stop1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property StopGridIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StopGridIcon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property StrikeOut16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StrikeOut16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Time16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Time16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Timer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Timer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Tools() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tools", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property UnSelectAll() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UnSelectAll", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Underline16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Underline16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Undo16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Undo16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property YellowLine() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("YellowLine", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Zoomin_24x24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zoomin_24x24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Zoomout_24x24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zoomout_24x24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property edit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("edit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property expenselog16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("expenselog16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property frmUpdateBG() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("frmUpdateBG", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property notification() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("notification", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property oK() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("oK", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property reconcile() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("reconcile", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property redline() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("redline", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property submit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("submit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property vendor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("vendor", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
