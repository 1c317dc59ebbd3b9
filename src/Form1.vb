Imports System.IO
Imports System.Data.OleDb

Public Class Form1
    ReadOnly SalesReport As String = "C:\IXMEBEX\REPORTS\Sales.txt"
    ReadOnly SumryReport As String = "C:\IXMEBEX\REPORTS\Sumry.txt"
    ReadOnly TestPrinter As String = "C:\IXMEBEX\REPORTS\Test.txt"
    ReadOnly conn As OleDbConnection = New OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=C:\IXMEBEX\DB\IXMEBEX1.accdb")
    Dim cmd As OleDbCommand
    Dim originalctr As Integer
    Dim ii As Integer
    Dim LastDateUsed As String
    Dim mo As String
    Dim da As String
    Dim yr As String
    Dim h3 As String
    Dim a2 As Double
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")
        Dim s As String = yr + mo + "01" 'beginning date
        ' Dates are compared as YYYYMMDD text, so day 31 works as an upper bound for every month,
        ' including shorter ones.
        Dim s2 As String = yr + mo + "31" 'ending date
        DSZ(s)
        DSZ(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        ' The range buttons build their dates from these fields, so they are kept at today's
        ' values.
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")
        GetNowx()
    End Sub
    Private Sub GetNowx()

        Dim s As String = TextBox2.Text 'beginning date
        Dim s2 As String = TextBox3.Text 'ending date
        LastDateUsed = s
        DSX(LastDateUsed)
        DSX(s2)
        ' Status sorts first, so rows with status 0 (booth not in Booths) group at the top.
        cmd = New OleDbCommand("Select * FROM Receipt WHERE dateofsale >= ? And dateofsale <= ? ORDER BY Status, dateofsale, Booth", conn)
        cmd.Parameters.AddWithValue("?", LastDateUsed)
        cmd.Parameters.AddWithValue("?", s2)
        Dim da = New OleDbDataAdapter()
        da.SelectCommand = cmd
        Dim dt = New DataTable()
        da.Fill(dt)
        ' Mono's grid drops a row typed into its own new row, so a blank row of the table stands in
        ' for it, and ChangedIt adds the next one. Column Blank marks it, so that a sorted grid
        ' keeps it last.
        dt.DefaultView.AllowNew = False : dt.Rows.Add()
        dt.Columns.Add("Blank", GetType(Integer), "IIF(Lineid IS NULL AND DateofSale IS NULL AND Booth IS NULL AND Item IS NULL AND SalesAmt IS NULL, 1, 0)")
        DataGridView1.DataSource = dt
        DataGridView1.Columns(3).MinimumWidth = 187
        ' Column 0 is Lineid, column 5 is status and column 6 is the update flag. They are hidden
        ' but read back by Save.
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(7).Visible = False
        DataGridView1.Columns(4).DefaultCellStyle.Format = "C"
        DataGridView1.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridView1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridView1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Index of the last row loaded from the table. The -2 skips the grid's trailing new-row
        ' placeholder.
        originalctr = DataGridView1.Rows.Count - 2
        Dim a As Double
        For i As Integer = 0 To DataGridView1.Rows.Count - 2
            a = a + DataGridView1.Rows(i).Cells(4).Value
            ' Status 0 marks a booth not found in Booths. The row is highlighted and its update
            ' flag is set so Save rewrites it.
            If DataGridView1.Rows(i).Cells(5).Value = 0 Then DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.Red : DataGridView1.Rows(i).Cells(6).Value = "1" 'FIND AND HIGHLIGHT MISSING RECORDS
            ' Shows the stored YYYYMMDD date as MM/DD/YYYY. LastDateUsed ends up holding the last
            ' row's date in YYYYMMDD, which is the default for new rows.
            DSZ(DataGridView1.Rows(i).Cells(1).Value)
            LastDateUsed = DataGridView1.Rows(i).Cells(1).Value
            DSX(LastDateUsed)
        Next
        ' Padded to 11 characters, the same as TextBox1's MaxLength.
        TextBox1.Text = RSet(Format(a, "###,##0.00"), 11)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        GetNowx()
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click 'go to sort, insert, generate report

        Dim s As String = TextBox2.Text 'beginning date
        Dim s2 As String = TextBox3.Text 'ending date
        DSX(s)
        DSX(s2)
        ' Sorted by booth, then date, so each booth's rows are contiguous. The loop starts a new
        ' statement whenever the booth changes.
        cmd = New OleDbCommand("Select * FROM Receipt WHERE dateofsale >= ? AND dateofsale <= ? ORDER BY Booth, DateofSale", conn)
        cmd.Parameters.AddWithValue("?", s)
        cmd.Parameters.AddWithValue("?", s2)
        Dim da = New OleDbDataAdapter()
        da.SelectCommand = cmd
        Dim dt = New DataTable()
        da.Fill(dt)
        ' Getname calls ExecuteReader, which needs the shared connection already open. A Fill on a
        ' closed connection opens and closes it by itself.
        conn.Open()
        Dim fs As System.IO.StreamWriter
        Dim ft As System.IO.StreamWriter
        ' Finally closes the files and the connection even when a row cannot be printed, so that
        ' Save and the next report can open them again.
        Try
            fs = New IO.StreamWriter(SalesReport)
            ft = New IO.StreamWriter(SumryReport)

            DataGridView1.DataSource = dt
            DataGridView1.Columns(0).Visible = False
            originalctr = DataGridView1.Rows.Count - 2
            Dim b2 As Object = DataGridView1.Rows(0).Cells(2).Value
            Getname(b2)

            fs.WriteLine(TextBox2.Text + " to " + TextBox3.Text)
            fs.WriteLine("Booth: " & b2 & "  " & h3)
            fs.WriteLine(" ")
            fs.WriteLine("Date      Item                                                 Amount")

            ft.WriteLine(TextBox2.Text + " to " + TextBox3.Text)
            ft.WriteLine(" ")
            ft.WriteLine("      Sales           10%          Rent           Due   Booth")

            Dim minititle As String
            Dim item As String
            Dim SalesAmt As Double
            Dim a As Double
            Dim b As Double
            Dim c As Double
            Dim subtotal As Double
            Dim au As Double
            Dim av As Double
            Dim aw As Double
            For i As Integer = 0 To DataGridView1.Rows.Count - 2

                minititle = DataGridView1.Rows(i).Cells(1).Value
                minititle = minititle + Space(10 - minititle.Length)
                item = DataGridView1.Rows(i).Cells(3).Value
                item = item + Space(48 - item.Length)
                SalesAmt = DataGridView1.Rows(i).Cells(4).Value
                ' Booth changed: close out the previous booth's statement and summary line using its
                ' subtotal and a2 rent, then print the header for the new booth.
                If b2 <> DataGridView1.Rows(i).Cells(2).Value Then
                    ' a is minus the 10% commission, b is minus rent, and c is net. Example: sales
                    ' 1,000.00 and rent 150.00 give a = -100.00, b = -150.00 and c = 750.00. The
                    ' summary Due column prints subtotal - c = 250.00.
                    a = subtotal * -0.1 : b = a2 * -1 : c = subtotal + subtotal * -0.1 + a2 * -1
                    au = au + subtotal : av = av + a : aw = aw + b
                    ft.WriteLine(RSet(Format(subtotal, "###,##0.00"), 11) + "   " + RSet(Format(a * -1, "###,##0.00"), 11) + "   " + RSet(Format(b * -1, "###,##0.00"), 11) + "   " + RSet(Format(subtotal - c, "###,##0.00"), 11) + "   " & b2 & "  " & h3)
                    fs.WriteLine(Space(40))
                    fs.WriteLine(Space(46) + "Total       " + RSet(Format(subtotal, "###,##0.00"), 11))
                    fs.WriteLine(Space(46) + "Less 10%    " + RSet(Format(a, "###,##0.00"), 11))
                    fs.WriteLine(Space(46) + "Less Rent   " + RSet(Format(b, "###,##0.00"), 11))
                    fs.WriteLine(Space(46) + "Net         " + RSet(Format(c, "###,##0.00"), 11))
                    fs.WriteLine(ControlChars.FormFeed)
                    b2 = DataGridView1.Rows(i).Cells(2).Value
                    Getname(b2)
                    subtotal = 0
                    fs.WriteLine(TextBox2.Text + " to " + TextBox3.Text)
                    fs.WriteLine("Booth: " & b2 & "  " & h3)
                    fs.WriteLine(" ")
                    fs.WriteLine("Date      Item                                                 Amount")
                End If
                subtotal = subtotal + SalesAmt
                fs.WriteLine(minititle + item + RSet(Format(SalesAmt, "###,##0.00"), 11))
            Next
            ' Same close-out for the last booth, since no later booth change triggers it.
            a = subtotal * -0.1 : b = a2 * -1 : c = subtotal + subtotal * -0.1 + a2 * -1
            au = au + subtotal : av = av + a : aw = aw + b
            ft.WriteLine(RSet(Format(subtotal, "###,##0.00"), 11) + "   " + RSet(Format(a * -1, "###,##0.00"), 11) + "   " + RSet(Format(b * -1, "###,##0.00"), 11) + "   " + RSet(Format(subtotal - c, "###,##0.00"), 11) + "   " & b2 & " " & h3)
            fs.WriteLine(Space(40))
            fs.WriteLine(Space(46) + "Total       " + RSet(Format(subtotal, "###,##0.00"), 11))
            fs.WriteLine(Space(46) + "Less 10%    " + RSet(Format(a, "###,##0.00"), 11))
            fs.WriteLine(Space(46) + "Less Rent   " + RSet(Format(b, "###,##0.00"), 11))
            fs.WriteLine(Space(46) + "Net         " + RSet(Format(c, "###,##0.00"), 11))
            fs.WriteLine(ControlChars.FormFeed)
            fs.WriteLine("-------------------------------------------------------------------------")
            ' Commission and rent totals were gathered as negatives and are flipped to print as
            ' positive.
            av = av * -1 : aw = aw * -1
            ' The final Due total is the rent total plus 6% of all sales, not the sum of the per-booth
            ' Due column. Example: sales 10,000.00 and rent 1,500.00 print 2,100.00.
            Dim ay As Double = au * 0.06
            ft.WriteLine(Space(40))
            ft.WriteLine(RSet(Format(au, "###,##0.00"), 11) + "   " + RSet(Format(av, "###,##0.00"), 11) + "   " + RSet(Format(aw, "###,##0.00"), 11) + "   " + RSet(Format(aw + ay, "###,##0.00"), 11))
            fs.Close()
            ft.Close()
            ' Started only after both writers are closed, so the report files are complete on disk.
            Process.Start("c:\ixmebex\pdfx.cmd")
        Finally
            fs?.Close()
            ft?.Close()
            conn.Close()
        End Try
        GetNowx()

    End Sub
    ''' <summary>
    ''' Loads the booth's name into h3 and its rent into a2 from columns 2 and 3 of Booths. Both are
    ''' reset first, so an unknown booth prints a blank name and zero rent. The empty Catch covers
    ''' the case where no row is found.
    ''' </summary>
    Private Sub Getname(h2 As String)
        h3 = ""
        a2 = 0
        cmd = New OleDbCommand("Select * FROM Booths WHERE Booth = ?", conn)
        ' A null booth cell is sent as an empty string.
        cmd.Parameters.AddWithValue("?", If(h2, ""))
        Dim da = New OleDbDataAdapter()
        da.SelectCommand = cmd
        Dim dt = New DataTable()
        da.Fill(dt)
        Dim myReader As OleDbDataReader = cmd.ExecuteReader()

        myReader.Read()
        Try
            h3 = myReader.GetValue(2)
            a2 = myReader.GetValue(3)
        Catch ex As Exception
        End Try
        myReader.Close()
    End Sub
    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.LostFocus
        GetNowx()
    End Sub
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        ii = DataGridView1.CurrentCell.ColumnIndex
        ' Clicking an empty date cell fills in the last date used.
        If ii = 1 Then 'user entres but does not enter date, use last date used
            If IsDBNull(DataGridView1.CurrentCell.Value) Then
                Dim dd As Object = LastDateUsed
                DSZ(dd)
                DataGridView1.CurrentCell.Value = dd
            End If
        End If
    End Sub
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        ii = DataGridView1.CurrentCell.ColumnIndex

        If ii = 2 AndAlso Not IsDBNull(DataGridView1.CurrentRow.Cells(1).Value) Then 'user enters
            ' Entering the booth column records this row's date, converted to YYYYMMDD, as the
            ' default for the next new row.
            LastDateUsed = DataGridView1.CurrentRow.Cells(1).Value
            DSX(LastDateUsed)
        End If

        If ii = 1 Then 'user tabs into, date empty then put in last date (maybe)
            If IsDBNull(DataGridView1.CurrentCell.Value) Then
                ii = DataGridView1.CurrentCell.ColumnIndex
                Dim dd As Object = LastDateUsed
                DSZ(dd)
                DataGridView1.CurrentCell.Value = dd
            End If
        End If
    End Sub
    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        Dim view As DataView = DataGridView1.DataSource.DefaultView
        If view.Table.Columns.Contains("Blank") Then view.Sort = "Blank, " & view.Sort
    End Sub
    Private Sub DataGridView1_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellLeave
    End Sub
    Private Sub ChangedIt(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex = DataGridView1.Rows.Count - 1 Then DataGridView1.DataSource.Rows.Add()
        Try 'If cell changed < 5 this is an existing row in DGV,
            ' Any user edit in columns 0-4 flags the row for Save. Columns 5 and 6 hold status and
            ' the update flag, which are set by code. The Try covers a missing current cell.
            If DataGridView1.CurrentCell.ColumnIndex < 5 Then DataGridView1.CurrentRow.Cells(6).Value = "1"
        Catch Ex As Exception
            Console.WriteLine("Exception caught: {0}", Ex)
        End Try

        Try
            If DataGridView1.CurrentCell.ColumnIndex = 1 Then
                Dim d As Object = DataGridView1.CurrentCell.Value
                ' Anything other than 10 characters is reverted to the last date used.
                If d.length <> 10 Then
                    Dim incorrectdate As String = LastDateUsed
                    DSZ(incorrectdate)
                    DataGridView1.CurrentRow.Cells(1).Value = incorrectdate
                    DataGridView1.CurrentRow.Cells(1).Selected = True
                ElseIf d.substring(0, 2) < "01" Or d.substring(3, 2) < "01" Or d.substring(0, 2) > "12" Or d.substring(3, 2) > "31" Or d.substring(6, 4) < "2000" Or d.substring(6, 4) > "2050" Then
                    Dim incorrectdate As String = LastDateUsed
                    DSZ(incorrectdate)
                    DataGridView1.CurrentRow.Cells(1).Value = incorrectdate
                    DataGridView1.CurrentRow.Cells(1).Selected = True
                End If
            End If
        Catch Ex As Exception
            Console.WriteLine("Exception caught: {0}", Ex)
        End Try
    End Sub
    Private Sub Button2_Click_1(sender As Object, e As EventArgs)
    End Sub
    Private Sub Today_Click(sender As Object, e As EventArgs) Handles Today.Click
        Dim s As String = yr + mo + da 'beginning date
        Dim s2 As String = yr + mo + da 'ending date
        DSZ(s)
        DSZ(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        GetNowx()
    End Sub
    Private Sub CM_Click(sender As Object, e As EventArgs) Handles CM.Click
        Dim s As String = yr + mo + "01"
        Dim s2 As String = yr + mo + "31"
        DSZ(s)
        DSZ(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        GetNowx()
    End Sub
    Private Sub LM_Click(sender As Object, e As EventArgs) Handles LM.Click
        ' mo is text, and subtracting converts it to a number, so "03" becomes "2" and needs the
        ' zero pad below. January wraps to December of the prior year.
        mo -= 1
        If mo = "0" Then mo = "12" : yr -= 1
        If mo.Length = 1 Then
            mo = "0" + mo
        End If
        Dim s As String = yr + mo + "01"
        Dim s2 As String = yr + mo + "31"
        DSZ(s)
        DSZ(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        ' yr, mo and da are reset to today after each range button, because LM changes them.
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        GetNowx()
    End Sub
    Private Sub YTD_Click(sender As Object, e As EventArgs) Handles YTD.Click
        Dim s As String = yr + "0101"
        Dim s2 As String = yr + "1231"
        DSZ(s)
        DSZ(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        GetNowx()
    End Sub
    Private Sub PYTD_Click(sender As Object, e As EventArgs) Handles PYTD.Click
        Dim s As String = yr - 1 & "0101"
        Dim s2 As String = yr - 1 & "1231"
        DSZ(s)
        DSZ(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        GetNowx()
    End Sub

    Private Sub Button2_Click_2(sender As Object, e As EventArgs) Handles Button2.Click
        Form2.Show()
        ' Same booth check as Save, run when booth maintenance is opened.
        For i As Integer = 0 To DataGridView1.Rows.Count - 2
            Dim b9 As Object = DataGridView1.Rows(i).Cells(2).Value
            cmd = New OleDbCommand("Select * FROM Booths WHERE Booth = ?", conn)
            cmd.Parameters.AddWithValue("?", If(b9, ""))
            Dim da = New OleDbDataAdapter()
            da.SelectCommand = cmd
            Dim dt = New DataTable()
            da.Fill(dt)
            If dt.Rows.Count = 0 Then 'FIND AND MODIFY MISSING BOOTH RECORDS
                DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.Red
                DataGridView1.Rows(i).Cells(5).Value = 0
                DataGridView1.Rows(i).Cells(6).Value = "1"
            Else
                DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.Empty
                DataGridView1.Rows(i).Cells(5).Value = 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Converts MM/DD/YYYY in place to the YYYYMMDD text that the Receipt queries compare against.
    ''' Any value that is not exactly 10 characters is left as is. Callers use the ByRef change, not
    ''' the return value.
    ''' </summary>
    Private Function DSX(ByRef D1 As String) As Object 'format date for sql YYYYMMDD
        If D1.Length = 10 Then
            D1 = D1.Substring(6, 4) + D1.Substring(0, 2) + D1.Substring(3, 2)
            Return D1
        End If
    End Function
    ''' <summary>
    ''' Reverse of DSX: an 8-character YYYYMMDD value becomes MM/DD/YYYY for the grid. Other lengths
    ''' pass through, so calling it on a date that is already formatted changes nothing.
    ''' </summary>
    Private Function DSZ(ByRef D1 As String) As Object 'format date for datagrid MM/DD/YYYY
        If D1.Length = 8 Then
            D1 = D1.Substring(4, 2) + "/" + D1.Substring(6, 2) + "/" + D1.Substring(0, 4)
            Return D1
        End If
    End Function
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click 'SAVE REPORT

        ' First pass re-checks every booth against Booths, so status and the update flag are
        ' current before writing.
        For i As Integer = 0 To DataGridView1.Rows.Count - 2 'loop thru dgrid
            Dim b9 As Object = DataGridView1.Rows(i).Cells(2).Value
            cmd = New OleDbCommand("Select * FROM Booths WHERE Booth = ?", conn)
            cmd.Parameters.AddWithValue("?", If(b9, ""))
            Dim da = New OleDbDataAdapter()
            da.SelectCommand = cmd
            Dim dt = New DataTable()
            da.Fill(dt)
            If dt.Rows.Count = 0 Then 'FIND AND MODIFY MISSING BOOTH RECORDS
                DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.Red
                DataGridView1.Rows(i).Cells(5).Value = 0
                DataGridView1.Rows(i).Cells(6).Value = "1"
            Else
                DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.Empty
                DataGridView1.Rows(i).Cells(5).Value = 1
            End If
        Next

        For i As Integer = 0 To DataGridView1.Rows.Count - 2 'loop thru DGV to find sql update
            Dim d1 As Object = DataGridView1.Rows(i).Cells(0).Value

            Dim d2 As Object = DataGridView1.Rows(i).Cells(1).Value
            Dim d3 As Object = DataGridView1.Rows(i).Cells(2).Value
            Dim d4 As Object = DataGridView1.Rows(i).Cells(3).Value
            Dim d5 As Object = DataGridView1.Rows(i).Cells(4).Value
            Dim d6 As Object = DataGridView1.Rows(i).Cells(5).Value
            Dim d7 As Object = DataGridView1.Rows(i).Cells(6).Value

            ' Booth is cut to 4 characters and item to 40 before writing. Empty ones are written as
            ' empty text, an empty date as the last date used, and a row with an empty amount is
            ' not written.
            If IsDBNull(d2) Then d2 = LastDateUsed
            If IsDBNull(d3) Then d3 = ""
            If IsDBNull(d4) Then d4 = ""
            If IsDBNull(d5) Then d5 = 0
            If d3.Length > 4 Then
                d3 = d3.Substring(0, 4)
            End If
            If d4.Length > 40 Then
                d4 = d4.Substring(0, 40)
            End If

            DSX(d2)

            Dim str As String
            ' Only flagged rows with an amount above zero are written. Zero-amount rows are
            ' handled by the delete pass below.
            If d7 = "1" AndAlso d5 > 0 Then
                ' Rows typed in by the user have no Lineid yet, so they are inserted, and their
                ' Update field is stored as 0. Sorting moves rows, so their position does not tell.
                If IsDBNull(d1) Then
                    d7 = 0
                    str = "INSERT Into [Receipt] (DateofSale, Booth, item, SalesAmt, [Status], [Update]) VALUES (?, ?, ?, ?, ?, ?);"
                    cmd = New OleDbCommand(str, conn)
                    cmd.Parameters.AddWithValue("?", d2)
                    cmd.Parameters.AddWithValue("?", d3)
                    cmd.Parameters.AddWithValue("?", d4)
                    cmd.Parameters.AddWithValue("?", d5)
                    cmd.Parameters.AddWithValue("?", d6)
                    cmd.Parameters.AddWithValue("?", d7)
                Else
                    str = "Update Receipt Set Receipt.DateofSale=?, Receipt.Booth = ?, Receipt.item = ?, Receipt.SalesAmt=?, Receipt.Status=? where Lineid = ?;"
                    cmd = New OleDbCommand(str, conn)
                    cmd.Parameters.AddWithValue("?", d2)
                    cmd.Parameters.AddWithValue("?", d3)
                    cmd.Parameters.AddWithValue("?", d4)
                    cmd.Parameters.AddWithValue("?", d5)
                    cmd.Parameters.AddWithValue("?", d6)
                    ' Existing rows are matched by Lineid, read from hidden column 0.
                    cmd.Parameters.AddWithValue("?", d1)
                End If
                conn.Open()
                Try
                    cmd.ExecuteNonQuery()
                Finally
                    conn.Close()
                End Try
            End If
        Next

        ' Runs after the write pass and deletes, by Lineid, every row whose amount reads "0".
        For i As Integer = 0 To DataGridView1.Rows.Count - 2 'CANT HAVE ZERO AMOUNT IN THE DATABASE
            Dim d5 As Object = DataGridView1.Rows(i).Cells(0).Value
            If Not IsDBNull(DataGridView1.Rows(i).Cells(4).Value) AndAlso DataGridView1.Rows(i).Cells(4).Value = "0" Then
                Dim strdelete As Object = "Delete from Receipt where Lineid = ?;"
                cmd = New OleDbCommand(strdelete, conn)
                cmd.Parameters.AddWithValue("?", d5)
                conn.Open()
                Try
                    cmd.ExecuteNonQuery()
                Finally
                    conn.Close()
                End Try
            End If
        Next
        ' Reload so originalctr, the flags and the highlighting match the saved table.
        GetNowx()

    End Sub
End Class
