' Stores a database type and an optional connection string given at construction, in protected
' fields that only this class and derived classes can read.
Option Strict Off
Option Explicit On
Namespace BQTimeEntry
Public Class BQConnection

    ' Property Variables

    Protected _DatabaseType As DataBaseType = DataBaseType.MSAccess
    Protected _ConnectionString As String = String.Empty

    ''' <summary>
    ''' The connection string stays empty here.
    ''' </summary>
    Public Sub New(ByVal DatabaseType As DataBaseType)
        _DatabaseType = DatabaseType
    End Sub

    Public Sub New(ByVal DatabaseType As DataBaseType, ByVal ConnectionString As String)
        _DatabaseType = DatabaseType
        _ConnectionString = ConnectionString
    End Sub

End Class
End Namespace
