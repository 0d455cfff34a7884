''' <summary>
''' The database arrives on the thumb drive, and the next start loads it back.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ThumbDriveImportFillsAndWritesTheTables()
        ImportSampleDatabase()
        ' The sample import yields 3 employees, 5 ingredients and base equipment key 5. It also
        ' writes the table files and a version file that matches.
        Assert.Equal(3, EmployeeTable.Count)
        Assert.Equal(5, IngredientTable.Count)
        Assert.Equal(5, BaseEquipment.Key)
        Assert.True(File.Exists(DatabasePath & "\" & EmployeeTableFileName))
        Assert.True(File.Exists(DatabasePath & "\" & RecipeIngredientTableFileName))
        Assert.True(DBVersionFileMatch())
    End Sub

    <Fact>
    Public Sub AnImportLackingATableLoadsAllTheOthers()
        FreshDevice()
        Directory.CreateDirectory(ThumbDrivePath)
        ' The sample XML is copied to the drive with its PenCountHistory_ element removed. The
        ' wait ends when the monitor has taken the file off the drive.
        File.WriteAllText(ThumbDrivePath & "\FeedForemanData.xml", File.ReadAllText(Path.Combine("data", "FeedForemanData.xml")).Replace("<PenCountHistory_ />", ""))
        RunMonitor(AddressOf FeedForemanData.ThumbDriveMonitor, Function() Not File.Exists(ThumbDrivePath & "\FeedForemanData.xml"))
        ' The other tables still load despite the missing one.
        Assert.Equal(3, EmployeeTable.Count)
        Assert.Equal(2, PenTable.Count)
    End Sub

    <Fact>
    Public Sub LoadDatabaseReadsTheTablesBackAtTheNextStart()
        ImportSampleDatabase()
        ' The in-memory tables are emptied so that the values asserted below can only come from
        ' the files the import wrote.
        EmployeeTable.Clear()
        RecipeIngredientTable.Clear()
        BaseEquipment = New Equipment
        LoadDatabase()
        Assert.Equal(3, EmployeeTable.Count)
        Assert.Equal(5, RecipeIngredientTable.Count)
        Assert.Equal("Truck 5", BaseEquipment.Name)
    End Sub

    <Fact>
    Public Sub LoadDatabaseRejectsADatabaseOfAnotherVersion()
        ImportSampleDatabase()
        ' After the version file is overwritten with another version, LoadDatabase loads no
        ' employees and the employee table file is gone.
        File.WriteAllText(DatabasePath & "\" & DBVersionFileName, "v0.99" & vbCrLf)
        LoadDatabase()
        Assert.Equal(0, EmployeeTable.Count)
        Assert.False(File.Exists(DatabasePath & "\" & EmployeeTableFileName))
    End Sub

End Class
