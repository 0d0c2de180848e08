' The record kinds clsCL carries; the first commit names them and uses none of their members.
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
