''' <summary>
''' Bundles one value each of the activity, client, expense, project, employee and company
''' structures.
''' </summary>
Friend Class clsCL
    Friend Activity As strucActivity
    Friend Client As strucClient
    Friend Expense As strucExpense
    Friend Project As strucProject
    Friend Employee As strucEmployee
    Friend Company As strucCompany

End Class
