''' <summary>
''' Records one ingredient in a recipe moving from OldMixOrder to NewMixOrder, with date, employee
''' and company.
''' </summary>
Public Class IngredientOrderChangeTNX
    Public RecipeKey As Integer
    Public IngredientKey As Integer
    Public OldMixOrder As Integer
    Public NewMixOrder As Integer
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
