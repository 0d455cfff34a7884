''' <summary>
''' Job 2: the Start menu, the user list, the masked keypad code and the Home page.
''' </summary>
Public Class LoginTests

    <Fact>
    Public Sub TheRightCodeReachesHome()
        ImportSampleDatabase()
        Press(Forms.StartMenuForm.PictureBox1)
        Assert.Equal({"Bob Driver", "Carl Feeder"}, SmartDeviceProject1.Selector8Form.StringList.ToArray)
        WithDialogs(Sub() Press(Forms.Selector8Form.DataLabel0), Keys("5678E"))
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
        WithDialogs(Sub() Press(Forms.Selector8Form.Panel1), Keys("5678E"), Answer(True))
        Assert.Equal(0, LoggedInUser.Key)
        Assert.Equal("Login Code Error", Forms.DialogForm.Label2.Text)
    End Sub

    <Fact>
    Public Sub TheKeypadStartsEmptyAndEscapeEntersNothing()
        ImportSampleDatabase()
        Forms.KeypadForm.MaskKeycode = False
        WithDialogs(Sub() Forms.KeypadForm.ShowDialog(), Keys("12E"))
        Assert.Equal("12", KeypadString)
        WithDialogs(Sub() Forms.KeypadForm.ShowDialog(), Keys("...911X"))
        Assert.Equal("", KeypadString)
        WithDialogs(Sub() Forms.KeypadForm.ShowDialog(), Keys("E"))
        Assert.Equal("", KeypadString)
    End Sub

End Class
