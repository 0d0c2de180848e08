''' <summary>
''' Stores Form objects in CollectionBase's inner list; adding returns the same form, so a caller
''' can add and assign in one step.
''' </summary>
Public Class FormsCollection
    Inherits CollectionBase

    Public Function Add(ByVal FormObject As Form) As Form
        List.Add(FormObject)
        Return FormObject
    End Function

    Public Sub Remove(ByVal FormObject As Form)
        List.Remove(FormObject)

    End Sub

End Class
