''' <summary>
''' Records NewDMPercent for one ingredient, with its date, employee and company.
''' </summary>
Public Class DryMatterChangeTNX
    Public IngredientKey As Integer
    Public NewDMPercent As Single
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
