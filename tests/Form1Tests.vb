Public Class Form1Tests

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
        Assert.Equal(Today.ToString("MM") & "/31/" & Today.Year, f.Controls("TextBox3").Text)
        Dim rows = Grid(f).Rows
        Assert.Equal(3, rows.Count)
        Assert.Equal("ZZ9", rows(0).Cells(2).Value)
        Assert.Equal(Color.Red, rows(0).Cells(2).Style.BackColor)
        Assert.Equal(Today.ToString("MM/dd/yyyy"), rows(0).Cells(1).Value)
        Assert.Equal(Color.Empty, rows(1).Cells(2).Style.BackColor)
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
        GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Controls("TextBox3"), {EventArgs.Empty})
        Assert.Equal(4, Grid(f).Rows.Count)
    End Sub
End Class
