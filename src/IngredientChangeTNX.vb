''' <summary>
''' Matches AllIngredientChangeTNX but is scoped to one RecipeKey and adds its own Key field.
''' </summary>
Public Class IngredientChangeTNX
    Public Key As Integer
    Public RecipeKey As Integer
    Public OldIngredientKey As Integer
    Public NewIngredientKey As Integer
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
