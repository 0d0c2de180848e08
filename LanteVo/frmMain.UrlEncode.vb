' Percent-encodes a fixed set of reserved and unsafe ASCII characters through a chain of
' replacements, and leaves every other character unchanged, including letters, digits and
' non-ASCII text.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports System.Data.OleDb

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Public Methods "

    Public Function MyUrlEncode(ByVal URLin As String) As String
        Dim str As String = URLin
        ' Visual Basic also treats Nothing as equal to "", so a null input returns an empty string
        ' as well.
        If str = "" Then
            Return ""
        End If
        ' The percent sign must be replaced first, or each "%" added by the later escapes would be
        ' encoded again; for example, a space would become "%2520" instead of "%20".
        str = str.Replace("%", "%25")
        str = str.Replace("$", "%24")
        str = str.Replace("&", "%26")
        str = str.Replace("+", "%2B")
        str = str.Replace(",", "%2C")
        str = str.Replace("/", "%2F")
        str = str.Replace(":", "%3A")
        str = str.Replace(";", "%3B")
        str = str.Replace("=", "%3D")
        str = str.Replace("?", "%3F")
        str = str.Replace("@", "%40")
        str = str.Replace(" ", "%20")
        str = str.Replace("""", "%22")
        str = str.Replace("<", "%3C")
        str = str.Replace(">", "%3E")
        str = str.Replace("#", "%23")
        str = str.Replace("{", "%7B")
        str = str.Replace("}", "%7D")
        str = str.Replace("|", "%7C")
        str = str.Replace("\", "%5C")
        str = str.Replace("^", "%5E")
        str = str.Replace("~", "%7E")
        str = str.Replace("[", "%5B")
        str = str.Replace("]", "%5D")
        str = str.Replace("`", "%60")
        Return str
    End Function

#End Region

End Class
