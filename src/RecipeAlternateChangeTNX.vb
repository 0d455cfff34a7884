''' <summary>
''' Only the new alternate is kept; the previous one is not recorded.
''' </summary>
Public Class RecipeAlternateChangeTNX
    Public RecipeKey As Integer
    Public NewAlternateKey As Integer
    Public TNXDate As String
    Public EmployeeKey As Integer
    Public CompanyKey As Integer
End Class
