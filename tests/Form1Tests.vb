''' <summary>
''' Checks the receipts screen against a fresh database for each test. It holds one current-month
''' receipt for booth A1, one dated today for the unknown booth ZZ9, one from last month and one
''' from a year back, so each date range picks out a known subset. The tests use the range buttons,
''' grid edits, Button1 to save and Button4 for reports, then read back through Run and the report
''' files.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Read once and shared, so the constructor's rows and the asserts use the same dates.
    ''' </summary>
    Shared ReadOnly Today As Date = Date.Today
    Shared ReadOnly LastMonth As Date = Today.AddMonths(-1)

    Sub New()
        Shop.Open()
        Booth("A1", "Antiques", 150)
        Receipt(New Date(Today.Year, Today.Month, 1), "A1", "Oak chair", 120, 1)
        Receipt(Today, "ZZ9", "Mystery item", 40.5D, 0)
        Receipt(LastMonth, "A1", "Lamp", 60, 1)
        Receipt(Today.AddYears(-1), "A1", "Atlas", 30, 1)
    End Sub

    <Fact>
    Sub StartShowsTheMonthsReceiptsUnknownBoothsFirstInRed()
        Dim f = Start()
        Assert.Equal(Today.ToString("MM") & "/01/" & Today.Year, f.Controls("TextBox2").Text)
        ' The range end is expected to be day 31 in every month, not the month's last day.
        Assert.Equal(Today.ToString("MM") & "/31/" & Today.Year, f.Controls("TextBox3").Text)
        Dim rows = Grid(f).Rows
        Assert.Equal(3, rows.Count)
        Assert.Equal("ZZ9", rows(0).Cells(2).Value)
        Assert.Equal(Color.Red, rows(0).Cells(2).Style.BackColor)
        Assert.Equal(Today.ToString("MM/dd/yyyy"), rows(0).Cells(1).Value)
        Assert.Equal(Color.Empty, rows(1).Cells(2).Style.BackColor)
        ' 160.50 is 120 plus 40.50, the two current-month receipts, right-aligned in 11
        ' characters.
        Assert.Equal("     160.50", f.Controls("TextBox1").Text)
    End Sub

    <Fact>
    Sub RangeButtonsAndATypedRangeReload()
        Dim f = Start()
        Click(f, "LM")
        Assert.Equal(LastMonth.ToString("MM") & "/31/" & LastMonth.Year, f.Controls("TextBox3").Text)
        Assert.Equal("Lamp", Grid(f).Rows(0).Cells(3).Value)
        Click(f, "PYTD")
        Assert.Equal("Atlas", Grid(f).Rows(0).Cells(3).Value)
        f.Controls("TextBox2").Text = LastMonth.ToString("MM/01/yyyy")
        f.Controls("TextBox3").Text = Today.ToString("MM/dd/yyyy")
        ' OnLostFocus is protected, so reflection raises the lost focus that reloads a typed
        ' range. Four rows means three receipts plus the grid's new row.
        GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Controls("TextBox3"), {EventArgs.Empty})
        Assert.Equal(4, Grid(f).Rows.Count)
    End Sub

    <Fact>
    Sub ANewRowTakesTheLastDateUsedAndABadDateRevertsToIt()
        Dim g = Grid(Start())
        Dim firstOfMonth = Today.ToString("MM/01/yyyy")
        ' Landing on the new row, index 2 after the two receipts, should fill in the first of the
        ' month.
        g.CurrentCell = g.Rows(2).Cells(1)
        Assert.Equal(firstOfMonth, g.Rows(2).Cells(1).Value)
        Enter(g, 2, 1, "13/45/2026")
        Assert.Equal(firstOfMonth, g.Rows(2).Cells(1).Value)
        ' The short form 1/2/26 is expected to revert as well.
        Enter(g, 2, 1, "1/2/26")
        Assert.Equal(firstOfMonth, g.Rows(2).Cells(1).Value)
        Assert.Equal("1", g.Rows(2).Cells(6).Value)
    End Sub

    <Fact>
    Sub SaveInsertsNewRowsUpdatesEditedOnesAndDeletesZeroAmounts()
        Dim f = Start(), g = Grid(f)
        ' An amount of 0 deletes the ZZ9 receipt on save. The new row's ABCDE and 45-character
        ' item should come back cut to 4 and 40 characters, with Status 0 because ABCD is not a
        ' booth.
        Enter(g, 0, 4, 0D)
        Enter(g, 1, 3, "Oak chair set")
        Enter(g, 1, 4, 130D)
        g.CurrentCell = g.Rows(2).Cells(1)
        Enter(g, 2, 2, "ABCDE")
        Enter(g, 2, 3, New String("x"c, 45))
        Enter(g, 2, 4, 25D)
        Click(f, "Button1")
        Dim t = Run("SELECT DateofSale, Booth, Item, SalesAmt, Status FROM Receipt WHERE DateofSale >= ? ORDER BY Lineid", Today.ToString("yyyyMM01"))
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal({Today.ToString("yyyyMM01"), "A1", "Oak chair set", 130D, 1L}, t.Rows(0).ItemArray)
        Assert.Equal({Today.ToString("yyyyMM01"), "ABCD", New String("x"c, 40), 25D, 0L}, t.Rows(1).ItemArray)
        ' After the save the grid reloads, with the unknown booth ABCD at the top in red.
        Assert.Equal("ABCD", g.Rows(0).Cells(2).Value)
        Assert.Equal(Color.Red, g.Rows(0).Cells(2).Style.BackColor)
    End Sub

    <Fact>
    Sub SaveAfterASortTellsNewRowsByLineidAndTakesEmptyCells()
        Dim f = Start(), g = Grid(f)
        g.CurrentCell = g.Rows(2).Cells(2)
        Enter(g, 2, 2, "A1")
        Enter(g, 2, 4, 25D)
        g.CurrentCell = g.Rows(3).Cells(1)
        ' The save comes after the sort. Three rows means the two current receipts plus the new A1
        ' row, whose untouched Item is stored as an empty string.
        g.Sort(g.Columns(3), ComponentModel.ListSortDirection.Ascending)
        Assert.True(IsDBNull(g.Rows(4).Cells(1).Value))
        Click(f, "Button1")
        Dim t = Run("SELECT DateofSale, Booth, Item, SalesAmt FROM Receipt WHERE DateofSale >= ? ORDER BY Lineid", Today.ToString("yyyyMM01"))
        Assert.Equal(3, t.Rows.Count)
        Assert.Equal({Today.ToString("yyyyMM01"), "A1", "", 25D}, t.Rows(2).ItemArray)
    End Sub

    <Fact>
    Sub AReportThatFailsClosesItsFilesAndTheConnection()
        Run("UPDATE Receipt SET Item = NULL WHERE Item = 'Oak chair'")
        Dim f = Start()
        ' The NULL Item makes the report throw. The second click succeeds only if the failed run
        ' let go of its files and the connection.
        Assert.ThrowsAny(Of Exception)(Sub() Click(f, "Button4"))
        Run("UPDATE Receipt SET Item = 'Oak chair' WHERE Item IS NULL")
        Click(f, "Button4")
        Assert.Contains("Oak chair", IO.File.ReadAllText("C:/IXMEBEX/REPORTS/Sales.txt"))
    End Sub

    <Fact>
    Sub ReportWritesAStatementPerBoothAndTheSummaryTwice()
        Booth("B2", "Books", 150)
        Receipt(Today, "B2", "Atlas set", 1000, 1)
        Dim f = Start()
        Click(f, "Button4")
        Click(f, "Button4")
        Dim sales = IO.File.ReadAllText("C:/IXMEBEX/REPORTS/Sales.txt")
        Dim sumry = IO.File.ReadAllLines("C:/IXMEBEX/REPORTS/Sumry.txt")
        ' Three form feeds after two clicks, an odd count, so the second run does not add to
        ' Sales.txt. B2's net is 1000 − 100 − 150 = 750.
        Assert.Equal(3, sales.Split(ControlChars.FormFeed).Length - 1)
        Assert.Contains("Booth: B2  Books", sales)
        Assert.Contains(Space(46) & "Less 10%        -100.00" & vbLf & Space(46) & "Less Rent       -150.00" & vbLf & Space(46) & "Net              750.00", sales)
        Assert.Equal("   1,000.00        100.00        150.00        250.00   B2  Books", sumry(4))
        Assert.Equal("   1,160.50        116.05        300.00        369.63", sumry.Last())
        Assert.Equal(Today.ToString("MM/dd/yyyy"), Grid(f).Rows(0).Cells(1).Value)
    End Sub
End Class
