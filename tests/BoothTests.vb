''' <summary>
''' Checks the booth screens against a fresh database that Shop.Open builds in the constructor,
''' which xUnit runs again for each test. Every test starts from two booths and two receipts, one of
''' them for ZZ9, which has no booth. The tests drive the forms through their controls by name and
''' then read the tables back with Run.
''' </summary>
Public Class BoothTests

    Sub New()
        Shop.Open()
        ' B2 goes in before A1, so ID order and code order differ: Form2's grid is expected to
        ' show A1 first, while the ORDER BY ID reads give B2 first.
        Booth("B2", "Books", 100)
        Booth("A1", "Antiques", 150)
        Receipt(Date.Today, "A1", "Oak chair", 120, 1)
        Receipt(Date.Today, "ZZ9", "Mystery item", 40, 0)
    End Sub

    <Fact>
    Sub BoothMaintOpensForm2AndRechecksTheGridsBooths()
        Dim f = Start(), g = Grid(f)
        Assert.Equal("ZZ9", g.Rows(0).Cells(2).Value)
        ' The rename happens after the grid has loaded, so only Button2 can refresh it: ZZ9 should
        ' lose its red and show 1 in column 5, and A1 should turn red and show 0.
        Run("UPDATE Booths SET Booth = 'ZZ9' WHERE Booth = 'A1'")
        Click(f, "Button2")
        Assert.NotNull(Application.OpenForms("Form2"))
        Assert.Equal(Color.Empty, g.Rows(0).Cells(2).Style.BackColor)
        Assert.Equal(1, g.Rows(0).Cells(5).Value)
        Assert.Equal(Color.Red, g.Rows(1).Cells(2).Style.BackColor)
        Assert.Equal(0, g.Rows(1).Cells(5).Value)
        Application.OpenForms("Form2").Close()
    End Sub

    <Fact>
    Sub Form2ListsTheBoothsAndSavesNewAndChangedOnes()
        Dim f As New IXMEBEX.Form2
        f.Show()
        Dim g = Grid(f)
        Assert.Equal("A1", g.Rows(0).Cells(1).Value)
        Assert.Equal("$150.00", g.Rows(0).Cells(3).FormattedValue)
        Enter(g, 1, 2, "Books and maps")
        Enter(g, 1, 3, 110D)
        ' LONG5 has five characters, and the read-back expects LONG, so booth codes are cut to
        ' four; the untouched description is expected as NULL and the rent as 0.
        Enter(g, 2, 1, "LONG5")
        Click(f, "Button1")
        Assert.True(f.IsDisposed)
        Dim t = Run("SELECT Booth, [Desc], Rent FROM Booths ORDER BY ID")
        Assert.Equal({"B2", "Books and maps", 110D}, t.Rows(0).ItemArray)
        Assert.Equal({"A1", "Antiques", 150D}, t.Rows(1).ItemArray)
        Assert.Equal({"LONG", DBNull.Value, 0D}, t.Rows(2).ItemArray)
    End Sub

    <Fact>
    Sub Form2SavesNewRowsByIdAfterASortAndTakesAnEmptyBooth()
        Dim f As New IXMEBEX.Form2
        f.Show()
        Dim g = Grid(f)
        Enter(g, 2, 1, "C3")
        Enter(g, 3, 2, "Spare")
        ' The sort comes after both entries. The expected IDs put the blank-booth row before C3,
        ' and its empty booth is saved as an empty string, not NULL.
        g.Sort(g.Columns(1), ComponentModel.ListSortDirection.Ascending)
        Click(f, "Button1")
        Dim t = Run("SELECT Booth, [Desc] FROM Booths ORDER BY ID")
        Assert.Equal(4, t.Rows.Count)
        Assert.Equal({"", "Spare"}, t.Rows(2).ItemArray)
        Assert.Equal({"C3", DBNull.Value}, t.Rows(3).ItemArray)
    End Sub
End Class
