Imports Act = SmartDeviceProject1.Action

''' <summary>
''' The Start menu, the user list, the masked keypad code and the Home page.
''' </summary>
Public Class LoginTests

    ''' <summary>
    ''' North Yard (key 1) and South Yard (2): Ann of every company, Bob of South Yard alone, and
    ''' Carl with a record in each.
    ''' </summary>
    Private Shared Sub TwoCompanies()
        ' Loads the sample database first so that the employee records at indexes 0 and 1 exist.
        ' Receive then adds company key 2 as a record coming from the office.
        ImportSampleDatabase()
        Receive(4, 0, 2, "South Yard", CUShort(1440), "0000".ToCharArray, 0.6!)
        ' These records are edited in place, so the login below sees the new company keys without
        ' saving anything. The record at index 0 gets company key 0, which lets it log in to any
        ' company, as the test with user key 1 shows.
        Employee.ReadRecordByIndex(0).CompanyKey = 0
        Employee.ReadRecordByIndex(1).CompanyKey = 2
        ' Key 4 has the same code, 2468, as the user logged in as key 3. That login must then
        ' settle on one record per company rather than on the key picked from the list.
        EmployeeTable.Add(New Employee With {.Key = 4, .Number = 13, .CompanyKey = 2, .FirstName = "Carl", .ScaleLoginCode = 2468})
    End Sub

    ''' <summary>
    ''' Opens the user list from the Start menu and picks the user by key. WithDialogs types the
    ''' code and E on the keypad dialog that the choice opens.
    ''' </summary>
    Private Shared Sub LogInAs(ByVal Key As Integer, ByVal Code As String)
        Press(Forms.StartMenuForm.PictureBox1)
        WithDialogs(Sub() Choose8(Key, Act.EvaluateUserLogIn), Keys(Code & "E"))
    End Sub

    <Fact>
    Public Sub AnEmployeeOfOneCompanyLogsInToIt()
        TwoCompanies()
        ' User key 2 belongs to company 2 alone, so no company selector appears and Home shows
        ' straight away.
        LogInAs(2, "5678")
        Assert.Equal("South Yard", LoggedInCompany.Name)
        Assert.Equal("South Yard", Forms.HomeForm.CompanyLabel.Text)
    End Sub

    <Fact>
    Public Sub AnEmployeeOfTwoCompaniesPicksOneAndItsRecord()
        TwoCompanies()
        LogInAs(3, "2468")
        ' KeyList holds the company keys offered for this code. Pressing Panel1 ends on company 2
        ' with record key 4, not the key 3 chosen from the list.
        Assert.Equal({1, 2}, SmartDeviceProject1.Selector8Form.KeyList)
        Press(Forms.Selector8Form.Panel1)
        Assert.Equal({2, 4}, {LoggedInCompany.Key, LoggedInUser.Key})
        Assert.True(Forms.HomeForm.Visible)
    End Sub

    <Fact>
    Public Sub AnEmployeeOfEveryCompanyPicksOne()
        TwoCompanies()
        ' Starts from the admin user list instead of the Start menu list.
        ProcessAction(Act.ShowUsersWithAdminSelector)
        WithDialogs(Sub() Choose8(1, Act.EvaluateUserLogIn), Keys("1234E"))
        Assert.Equal({1, 2}, SmartDeviceProject1.Selector8Form.KeyList)
        Press(Forms.Selector8Form.Panel1)
        ' The user key stays 1 for either company, because that one record covers every company.
        Assert.Equal({2, 1}, {LoggedInCompany.Key, LoggedInUser.Key})
    End Sub

    <Fact>
    Public Sub TheRightCodeReachesHome()
        ImportSampleDatabase()
        Press(Forms.StartMenuForm.PictureBox1)
        ' The Start menu list shows only these two sample users; DataLabel0 is the first of them,
        ' user key 2.
        Assert.Equal({"Bob Driver", "Carl Feeder"}, SmartDeviceProject1.Selector8Form.StringList.ToArray)
        WithDialogs(Sub() Press(Forms.Selector8Form.DataLabel0), Keys("5678E"))
        ' Still set after the dialog closes, so a login code is typed masked.
        Assert.True(Forms.KeypadForm.MaskKeycode)
        Assert.Equal(2, LoggedInUser.Key)
        Assert.Equal("North Yard", LoggedInCompany.Name)
        Assert.True(Forms.HomeForm.Visible)
        Assert.Equal("Bob Driver", Forms.HomeForm.UserLabel.Text)
    End Sub

    <Fact>
    Public Sub AWrongCodeIsRefusedAndForgetsTheUser()
        ImportSampleDatabase()
        Press(Forms.StartMenuForm.PictureBox1)
        ' Panel1 picks a user whose code is not 5678, so the keypad entry fails. Answer(True) then
        ' dismisses the error dialog.
        WithDialogs(Sub() Press(Forms.Selector8Form.Panel1), Keys("5678E"), Answer(True))
        ' Key 0 means no one is logged in: the chosen user is cleared, not kept.
        Assert.Equal(0, LoggedInUser.Key)
        Assert.Equal("Login Code Error", Forms.DialogForm.Label2.Text)
    End Sub

    <Fact>
    Public Sub TheKeypadStartsEmptyAndEscapeEntersNothing()
        ImportSampleDatabase()
        ' Unmasked only for this test; it checks the returned string, not the masking.
        Forms.KeypadForm.MaskKeycode = False
        WithDialogs(Sub() Forms.KeypadForm.ShowDialog(), Keys("12E"))
        Assert.Equal("12", KeypadString)
        ' X escapes the entry, so the digits typed before it are discarded.
        WithDialogs(Sub() Forms.KeypadForm.ShowDialog(), Keys("...911X"))
        Assert.Equal("", KeypadString)
        ' A bare E on a fresh dialog returns an empty string, so nothing typed earlier carries
        ' over.
        WithDialogs(Sub() Forms.KeypadForm.ShowDialog(), Keys("E"))
        Assert.Equal("", KeypadString)
    End Sub

End Class
