Imports System.IO
Imports Mono.Data.Sqlite

' The forms share one display and one set of default forms, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A working folder of its own for each test, as the start command lays it out: the database made
''' from src/IXMEBEX1.sql in C:/IXMEBEX/DB and the folder C:/IXMEBEX/REPORTS.
''' </summary>
Module Shop
    Sub Open()
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Directory.CreateDirectory("C:/IXMEBEX/DB")
        Directory.CreateDirectory("C:/IXMEBEX/REPORTS")
        Run(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IXMEBEX1.sql")))
    End Sub

    Function Run(sql As String, ParamArray values As Object()) As DataTable
        Using conn As New SqliteConnection("Data Source=C:/IXMEBEX/DB/IXMEBEX1.accdb"), cmd As New SqliteCommand(sql, conn)
            For Each v In values
                cmd.Parameters.Add(New SqliteParameter With {.Value = v})
            Next
            conn.Open()
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader())
            Return dt
        End Using
    End Function

    Sub Receipt(day As Date, booth As String, item As String, amount As Decimal, status As Integer)
        Run("INSERT INTO Receipt (DateofSale, Booth, Item, SalesAmt, Status, [Update]) VALUES (?, ?, ?, ?, ?, '0')", day.ToString("yyyyMMdd"), booth, item, amount, status)
    End Sub

    Sub Booth(code As String, desc As String, rent As Decimal)
        Run("INSERT INTO Booths (Booth, [Desc], Rent) VALUES (?, ?, ?)", code, desc, rent)
    End Sub

    ''' <summary>Shows Form1 the way the program starts it, in the working folder.</summary>
    Function Start() As IXMEBEX.Form1
        Dim f As New IXMEBEX.Form1
        f.Show()
        Return f
    End Function

    Function Grid(f As Form) As DataGridView
        Return f.Controls("DataGridView1")
    End Function

    ''' <summary>Puts the grid's cursor on a cell, as a click does, and gives the cell a value.</summary>
    Sub Enter(g As DataGridView, row As Integer, column As Integer, value As Object)
        g.CurrentCell = g.Rows(row).Cells(column)
        g.CurrentCell.Value = value
    End Sub

    Sub Click(f As Form, button As String)
        CType(f.Controls(button), Button).PerformClick()
    End Sub
End Module
