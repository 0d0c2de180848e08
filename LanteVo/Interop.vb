' frmMain imports the namespace of its accounting-program bridge's interop assembly, which is not
' here; declaring the namespace keeps that Imports from binding to an inaccessible framework type.
Namespace Global.Interop
End Namespace
