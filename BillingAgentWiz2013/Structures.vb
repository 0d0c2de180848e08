' The record kinds clsCL carries; it uses none of their members.
Friend Class strucActivity
End Class

Friend Class strucClient
End Class

Friend Class strucExpense
End Class

Friend Class strucProject
End Class

Friend Class strucEmployee
End Class

Friend Class strucCompany
End Class
