' Stores a database type and connection string, set by the constructors in protected fields that
' subclasses can reach.
Namespace BQExpenseLog
Public Class BQConnection
    Protected _DatabaseType As DataBaseType = DataBaseType.MSAccess
    Protected _ConnectionString As String = String.Empty

    ''' <summary>
    ''' Leaves the connection string at its empty default.
    ''' </summary>
    Public Sub New(ByVal DatabaseType As DataBaseType)
        Me._DatabaseType = DatabaseType
    End Sub

    Public Sub New(ByVal DatabaseType As DataBaseType, ByVal ConnectionString As String)
        Me._DatabaseType = DatabaseType
        Me._ConnectionString = ConnectionString
    End Sub

End Class
End Namespace
