' Shows receipt rows for a chosen date range in a grid, lets the user edit and add rows, writes
' changes back to the Receipt table, and prints per-booth sales statements with a summary. Date
' buttons and the two text boxes set the range as MM/DD/YYYY text. LoadGrid converts that range to
' YYYYMMDD for the query and turns each row's date back into grid form. Grid edits set a per-row
' update flag, and Save reads it to choose between insert and update after checking each booth
' against the Booths table. The report button rereads the rows grouped by booth and writes two
' text files, with Getname supplying each booth's name and rent. It then runs an external command
' and reloads the edit grid.
Imports System.IO
Imports System.Data.OleDb

Public Class Form1
    ''' <summary>
    ''' Per-booth statement file, rewritten by each report run; booths are separated by form feeds.
    ''' </summary>
    ReadOnly SalesReport As String = "C:\IXMEBEX\REPORTS\Sales.txt"
    ''' <summary>
    ''' Summary file, rewritten by each report run, with one line per booth and a grand-total line.
    ''' </summary>
    ReadOnly SumryReport As String = "C:\IXMEBEX\REPORTS\Sumry.txt"
    ReadOnly TestPrinter As String = "C:\IXMEBEX\REPORTS\Test.txt"
    ''' <summary>
    ''' Shared by every query. When it is closed, adapter fills open and close it on their own.
    ''' Writes open it around each statement, and the report holds it open so Getname's reader can
    ''' run.
    ''' </summary>
    ReadOnly conn As OleDbConnection = New OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=C:\IXMEBEX\DB\IXMEBEX1.accdb")
    ''' <summary>
    ''' Each method overwrites this with its latest command, so nothing can rely on it across calls.
    ''' </summary>
    Dim cmd As OleDbCommand
    Dim column As Integer
    ''' <summary>
    ''' Kept in YYYYMMDD form, because each assignment is followed by ToSqlDate; only copies are
    ''' turned into grid form. It supplies the date for new grid rows and for rows saved without a
    ''' date.
    ''' </summary>
    Dim LastDateUsed As String
    ''' <summary>
    ''' Today's month, day and year as text. Each range button builds its range from these and then
    ''' resets all three to today, so LM_Click always steps back from the current month. The query
    ''' methods declare a local adapter also named da, which hides this field inside them.
    ''' </summary>
    Dim mo As String
    Dim da As String
    Dim yr As String
    ''' <summary>
    ''' Filled by Getname and read by the report while it closes out a booth.
    ''' </summary>
    Dim boothName As String
    Dim boothRent As Double
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")
        Dim s As String = yr + mo + "01" 'beginning date
        ' Day 31 ends every month's range. As a YYYYMMDD value it is not below any real day of the
        ' month, so shorter months are still covered whole.
        Dim s2 As String = yr + mo + "31" 'ending date
        ToGridDate(s)
        ToGridDate(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")
        LoadGrid()
    End Sub
    ''' <summary>
    ''' Rebinds the grid to the rows between the two text-box dates, marks rows whose booth is
    ''' flagged missing, and totals the amounts into TextBox1.
    ''' </summary>
    Private Sub LoadGrid()

        Dim s As String = TextBox2.Text 'beginning date
        Dim s2 As String = TextBox3.Text 'ending date
        LastDateUsed = s
        ' The text boxes hold MM/DD/YYYY. ToSqlDate turns 10-character values into YYYYMMDD and
        ' passes other lengths through unchanged.
        ToSqlDate(LastDateUsed)
        ToSqlDate(s2)
        ' Sorting by Status first puts rows with Status 0, whose booth was not found, ahead of the
        ' others.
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
        ' The indexes follow Save's reading of a row: 0 Lineid, 1 date, 2 booth, 3 item, 4 amount,
        ' 5 status, 6 update flag. Column 7 is the added Blank column, and only columns 1 to 4
        ' stay visible.
        DataGridView1.Columns(3).MinimumWidth = 187
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(7).Visible = False
        DataGridView1.Columns(4).DefaultCellStyle.Format = "C"
        DataGridView1.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridView1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridView1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Dim total As Double
        ' Rows.Count - 2 stops before the blank row added above. Each date cell is switched to
        ' grid form. LastDateUsed ends as the last row's date in YYYYMMDD, or stays at the start
        ' date when no rows match.
        For i As Integer = 0 To DataGridView1.Rows.Count - 2
            total = total + DataGridView1.Rows(i).Cells(4).Value
            ' Status 0 marks a booth that was not found in Booths. Setting the update flag to 1
            ' makes the next Save write the row again with its rechecked status.
            If DataGridView1.Rows(i).Cells(5).Value = 0 Then DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.Red : DataGridView1.Rows(i).Cells(6).Value = "1" 'FIND AND HIGHLIGHT MISSING RECORDS
            ToGridDate(DataGridView1.Rows(i).Cells(1).Value)
            LastDateUsed = DataGridView1.Rows(i).Cells(1).Value
            ToSqlDate(LastDateUsed)
        Next
        ' RSet right-aligns the total in 11 characters, so 1234.5 shows as three spaces followed
        ' by 1,234.50.
        TextBox1.Text = RSet(Format(total, "###,##0.00"), 11)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        LoadGrid()
    End Sub
    ''' <summary>
    ''' Rereads the range ordered by Booth and then date, so each booth's rows are contiguous, and
    ''' writes both report files in one pass with a control break on the booth.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click 'go to sort, insert, generate report

        Dim s As String = TextBox2.Text 'beginning date
        Dim s2 As String = TextBox3.Text 'ending date
        ToSqlDate(s)
        ToSqlDate(s2)
        cmd = New OleDbCommand("Select * FROM Receipt WHERE dateofsale >= ? AND dateofsale <= ? ORDER BY Booth, DateofSale", conn)
        cmd.Parameters.AddWithValue("?", s)
        cmd.Parameters.AddWithValue("?", s2)
        Dim da = New OleDbDataAdapter()
        da.SelectCommand = cmd
        Dim dt = New DataTable()
        da.Fill(dt)
        ' Opened here because Getname runs a data reader, which needs an open connection; the
        ' Finally closes it again.
        conn.Open()
        Dim fs As System.IO.StreamWriter
        Dim ft As System.IO.StreamWriter
        ' Finally closes the files and the connection even when a row cannot be printed, so that
        ' Save and the next report can open them again.
        Try
            fs = New IO.StreamWriter(SalesReport)
            ft = New IO.StreamWriter(SumryReport)

            ' The grid shows the report rows while the files are written, and LoadGrid at the end
            ' restores the edit view.
            DataGridView1.DataSource = dt
            DataGridView1.Columns(0).Visible = False
            ' The first row's booth starts the control break.
            Dim booth As Object = DataGridView1.Rows(0).Cells(2).Value
            Getname(booth)

            fs.WriteLine(TextBox2.Text + " to " + TextBox3.Text)
            fs.WriteLine("Booth: " & booth & "  " & boothName)
            fs.WriteLine(" ")
            fs.WriteLine("Date      Item                                                 Amount")

            ft.WriteLine(TextBox2.Text + " to " + TextBox3.Text)
            ft.WriteLine(" ")
            ft.WriteLine("      Sales           10%          Rent           Due   Booth")

            Dim saleDate As String
            Dim item As String
            Dim SalesAmt As Double
            Dim less10 As Double
            Dim lessRent As Double
            Dim net As Double
            Dim subtotal As Double
            Dim totalSales As Double
            Dim totalLess10 As Double
            Dim totalRent As Double
            For i As Integer = 0 To DataGridView1.Rows.Count - 2

                saleDate = DataGridView1.Rows(i).Cells(1).Value
                ' Dates are taken as stored, without ToGridDate, and padded to 10 columns. Items
                ' are padded to 48 columns, which fits Save's 40-character cut.
                saleDate = saleDate + Space(10 - saleDate.Length)
                item = DataGridView1.Rows(i).Cells(3).Value
                item = item + Space(48 - item.Length)
                SalesAmt = DataGridView1.Rows(i).Cells(4).Value
                ' Booth changed: close out the previous booth's statement and summary line using its
                ' subtotal and rent, then print the header for the new booth.
                If booth <> DataGridView1.Rows(i).Cells(2).Value Then
                    ' less10 and lessRent are negative. Example: sales 1,000.00 and rent 150.00 give
                    ' less10 = -100.00, lessRent = -150.00 and net = 750.00. The summary Due column
                    ' prints subtotal - net = 250.00.
                    less10 = subtotal * -0.1 : lessRent = boothRent * -1 : net = subtotal + subtotal * -0.1 + boothRent * -1
                    ' less10 and lessRent are added to the running totals while negative; the
                    ' totals are flipped after the loop.
                    totalSales = totalSales + subtotal : totalLess10 = totalLess10 + less10 : totalRent = totalRent + lessRent
                    ' The summary line shows positive figures by multiplying less10 and lessRent
                    ' by -1.
                    ft.WriteLine(RSet(Format(subtotal, "###,##0.00"), 11) + "   " + RSet(Format(less10 * -1, "###,##0.00"), 11) + "   " + RSet(Format(lessRent * -1, "###,##0.00"), 11) + "   " + RSet(Format(subtotal - net, "###,##0.00"), 11) + "   " & booth & "  " & boothName)
                    fs.WriteLine(Space(40))
                    fs.WriteLine(Space(46) + "Total       " + RSet(Format(subtotal, "###,##0.00"), 11))
                    fs.WriteLine(Space(46) + "Less 10%    " + RSet(Format(less10, "###,##0.00"), 11))
                    fs.WriteLine(Space(46) + "Less Rent   " + RSet(Format(lessRent, "###,##0.00"), 11))
                    fs.WriteLine(Space(46) + "Net         " + RSet(Format(net, "###,##0.00"), 11))
                    ' The form feed starts each booth's statement on a new page when printed.
                    fs.WriteLine(ControlChars.FormFeed)
                    ' Booth, name and rent change only after the old booth's lines are written,
                    ' because those lines use them.
                    booth = DataGridView1.Rows(i).Cells(2).Value
                    Getname(booth)
                    subtotal = 0
                    fs.WriteLine(TextBox2.Text + " to " + TextBox3.Text)
                    fs.WriteLine("Booth: " & booth & "  " & boothName)
                    fs.WriteLine(" ")
                    fs.WriteLine("Date      Item                                                 Amount")
                End If
                subtotal = subtotal + SalesAmt
                fs.WriteLine(saleDate + item + RSet(Format(SalesAmt, "###,##0.00"), 11))
            Next
            ' The last booth has no following change of booth, so it is closed out here with the
            ' same figures.
            less10 = subtotal * -0.1 : lessRent = boothRent * -1 : net = subtotal + subtotal * -0.1 + boothRent * -1
            totalSales = totalSales + subtotal : totalLess10 = totalLess10 + less10 : totalRent = totalRent + lessRent
            ft.WriteLine(RSet(Format(subtotal, "###,##0.00"), 11) + "   " + RSet(Format(less10 * -1, "###,##0.00"), 11) + "   " + RSet(Format(lessRent * -1, "###,##0.00"), 11) + "   " + RSet(Format(subtotal - net, "###,##0.00"), 11) + "   " & booth & " " & boothName)
            fs.WriteLine(Space(40))
            fs.WriteLine(Space(46) + "Total       " + RSet(Format(subtotal, "###,##0.00"), 11))
            fs.WriteLine(Space(46) + "Less 10%    " + RSet(Format(less10, "###,##0.00"), 11))
            fs.WriteLine(Space(46) + "Less Rent   " + RSet(Format(lessRent, "###,##0.00"), 11))
            fs.WriteLine(Space(46) + "Net         " + RSet(Format(net, "###,##0.00"), 11))
            fs.WriteLine(ControlChars.FormFeed)
            fs.WriteLine("-------------------------------------------------------------------------")
            ' Flipping the sign makes the grand totals positive, matching the per-booth summary
            ' lines.
            totalLess10 = totalLess10 * -1 : totalRent = totalRent * -1
            Dim sixPercent As Double = totalSales * 0.06
            ft.WriteLine(Space(40))
            ' The last column is total rent plus 6 percent of total sales. For example, sales of
            ' 10,000.00 and rent of 1,500.00 give 600.00 + 1,500.00 = 2,100.00.
            ft.WriteLine(RSet(Format(totalSales, "###,##0.00"), 11) + "   " + RSet(Format(totalLess10, "###,##0.00"), 11) + "   " + RSet(Format(totalRent, "###,##0.00"), 11) + "   " + RSet(Format(totalRent + sixPercent, "###,##0.00"), 11))
            ' The files are closed before the external command runs, so it reads their full
            ' contents. Closing them again in Finally has no further effect.
            fs.Close()
            ft.Close()
            Process.Start("c:\ixmebex\pdfx.cmd")
        Finally
            fs?.Close()
            ft?.Close()
            conn.Close()
        End Try
        ' Replaces the report table with the edit grid, including its blank row and date
        ' formatting.
        LoadGrid()

    End Sub
    ''' <summary>
    ''' Loads the booth's name into boothName and its rent into boothRent from columns 2 and 3 of
    ''' Booths. Both are reset first, so an unknown booth prints a blank name and zero rent. The
    ''' empty Catch covers the case where no row is found.
    ''' </summary>
    Private Sub Getname(booth As String)
        boothName = ""
        boothRent = 0
        cmd = New OleDbCommand("Select * FROM Booths WHERE Booth = ?", conn)
        cmd.Parameters.AddWithValue("?", If(booth, ""))
        Dim da = New OleDbDataAdapter()
        da.SelectCommand = cmd
        Dim dt = New DataTable()
        da.Fill(dt)
        ' ExecuteReader needs conn to be open. Button4_Click, the only caller, opens it first.
        Dim myReader As OleDbDataReader = cmd.ExecuteReader()

        myReader.Read()
        Try
            boothName = myReader.GetValue(2)
            boothRent = myReader.GetValue(3)
        Catch ex As Exception
        End Try
        myReader.Close()
    End Sub
    Private Sub TextBox3_LostFocus(sender As Object, e As EventArgs) Handles TextBox3.LostFocus
        ' Leaving the end-date box reloads the grid, so a typed range takes effect without a
        ' button.
        LoadGrid()
    End Sub
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        ' Clicking an empty date cell fills it with LastDateUsed in MM/DD/YYYY form.
        column = DataGridView1.CurrentCell.ColumnIndex
        If column = 1 Then 'user entres but does not enter date, use last date used
            If IsDBNull(DataGridView1.CurrentCell.Value) Then
                Dim dd As Object = LastDateUsed
                ToGridDate(dd)
                DataGridView1.CurrentCell.Value = dd
            End If
        End If
    End Sub
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        column = DataGridView1.CurrentCell.ColumnIndex

        ' Moving to the booth cell records the row's date, so the next new row defaults to it.
        If column = 2 AndAlso Not IsDBNull(DataGridView1.CurrentRow.Cells(1).Value) Then 'user enters
            LastDateUsed = DataGridView1.CurrentRow.Cells(1).Value
            ToSqlDate(LastDateUsed)
        End If

        If column = 1 Then 'user tabs into, date empty then put in last date (maybe)
            If IsDBNull(DataGridView1.CurrentCell.Value) Then
                column = DataGridView1.CurrentCell.ColumnIndex
                Dim dd As Object = LastDateUsed
                ToGridDate(dd)
                DataGridView1.CurrentCell.Value = dd
            End If
        End If
    End Sub
    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        Dim view As DataView = DataGridView1.DataSource.DefaultView
        ' The grid's own sort gets Blank placed in front of it. Blank is 0 for data rows and 1 for
        ' the blank row, so the blank row stays last in either direction of the user's sort.
        If view.Table.Columns.Contains("Blank") Then view.Sort = "Blank, " & view.Sort
    End Sub
    Private Sub DataGridView1_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellLeave
    End Sub
    Private Sub ChangedIt(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex = DataGridView1.Rows.Count - 1 Then DataGridView1.DataSource.Rows.Add()
        Try 'If cell changed < 5 this is an existing row in DGV,
            ' Edits in columns below 5, which hold the row's data, set the update flag that Save
            ' reads.
            If DataGridView1.CurrentCell.ColumnIndex < 5 Then DataGridView1.CurrentRow.Cells(6).Value = "1"
        Catch Ex As Exception
            Console.WriteLine("Exception caught: {0}", Ex)
        End Try

        Try
            ' The date must be 10 characters, with month 01-12, day 01-31 and year 2000-2050,
            ' compared as fixed-width text; otherwise LastDateUsed in grid form replaces it. A
            ' month of 13 fails because "13" > "12". Writing the replacement raises this event
            ' again, which passes when LastDateUsed holds a full date. Failures such as an empty
            ' cell are written to the console, and the value is left as it is.
            If DataGridView1.CurrentCell.ColumnIndex = 1 Then
                Dim d As Object = DataGridView1.CurrentCell.Value
                If d.length <> 10 Then
                    Dim incorrectdate As String = LastDateUsed
                    ToGridDate(incorrectdate)
                    DataGridView1.CurrentRow.Cells(1).Value = incorrectdate
                    DataGridView1.CurrentRow.Cells(1).Selected = True
                ElseIf d.substring(0, 2) < "01" Or d.substring(3, 2) < "01" Or d.substring(0, 2) > "12" Or d.substring(3, 2) > "31" Or d.substring(6, 4) < "2000" Or d.substring(6, 4) > "2050" Then
                    Dim incorrectdate As String = LastDateUsed
                    ToGridDate(incorrectdate)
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
        ' yr, mo and da hold today's parts here, because the load and every range handler reset
        ' them after use.
        Dim s As String = yr + mo + da 'beginning date
        Dim s2 As String = yr + mo + da 'ending date
        ToGridDate(s)
        ToGridDate(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        LoadGrid()
    End Sub
    Private Sub CM_Click(sender As Object, e As EventArgs) Handles CM.Click
        Dim s As String = yr + mo + "01"
        Dim s2 As String = yr + mo + "31"
        ToGridDate(s)
        ToGridDate(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        LoadGrid()
    End Sub
    Private Sub LM_Click(sender As Object, e As EventArgs) Handles LM.Click
        ' mo is text, so -= converts it to a number and back. "03" becomes "2" and is padded to
        ' "02"; "01" becomes "0", which wraps to "12" with yr reduced by one.
        mo -= 1
        If mo = "0" Then mo = "12" : yr -= 1
        If mo.Length = 1 Then
            mo = "0" + mo
        End If
        Dim s As String = yr + mo + "01"
        Dim s2 As String = yr + mo + "31"
        ToGridDate(s)
        ToGridDate(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        LoadGrid()
    End Sub
    Private Sub YTD_Click(sender As Object, e As EventArgs) Handles YTD.Click
        Dim s As String = yr + "0101"
        Dim s2 As String = yr + "1231"
        ToGridDate(s)
        ToGridDate(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        LoadGrid()
    End Sub
    Private Sub PYTD_Click(sender As Object, e As EventArgs) Handles PYTD.Click
        ' yr - 1 converts the text year to a number, and & joins it back into text.
        Dim s As String = yr - 1 & "0101"
        Dim s2 As String = yr - 1 & "1231"
        ToGridDate(s)
        ToGridDate(s2)
        TextBox2.Text = s
        TextBox3.Text = s2
        yr = DateTime.Today.ToString("yyyy")
        mo = DateTime.Today.ToString("MM")
        da = DateTime.Today.ToString("dd")

        LoadGrid()
    End Sub

    ''' <summary>
    ''' Shows Form2, then checks each row's booth against Booths. A missing booth gets a red cell,
    ''' Status 0 and the update flag; a found booth gets a plain cell and Status 1, and its flag is
    ''' left as it is.
    ''' </summary>
    Private Sub Button2_Click_2(sender As Object, e As EventArgs) Handles Button2.Click
        Form2.Show()
        For i As Integer = 0 To DataGridView1.Rows.Count - 2
            Dim booth As Object = DataGridView1.Rows(i).Cells(2).Value
            cmd = New OleDbCommand("Select * FROM Booths WHERE Booth = ?", conn)
            cmd.Parameters.AddWithValue("?", If(booth, ""))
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
    ''' Callers rely on the ByRef change rather than the return value. MM/DD/YYYY is reordered into
    ''' YYYYMMDD, and any other length, including YYYYMMDD, is left unchanged.
    ''' </summary>
    Private Function ToSqlDate(ByRef D1 As String) As Object 'format date for sql YYYYMMDD
        If D1.Length = 10 Then
            D1 = D1.Substring(6, 4) + D1.Substring(0, 2) + D1.Substring(3, 2)
            Return D1
        End If
    End Function
    ''' <summary>
    ''' Reverse of ToSqlDate: an 8-character YYYYMMDD value becomes MM/DD/YYYY for the grid. Other
    ''' lengths pass through, so calling it on a date that is already formatted changes nothing.
    ''' </summary>
    Private Function ToGridDate(ByRef D1 As String) As Object 'format date for datagrid MM/DD/YYYY
        If D1.Length = 8 Then
            D1 = D1.Substring(4, 2) + "/" + D1.Substring(6, 2) + "/" + D1.Substring(0, 4)
            Return D1
        End If
    End Function
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click 'SAVE REPORT

        ' This first pass is the same booth check as in Button2_Click_2, so Status matches Booths
        ' before anything is written.
        For i As Integer = 0 To DataGridView1.Rows.Count - 2 'loop thru dgrid
            Dim booth As Object = DataGridView1.Rows(i).Cells(2).Value
            cmd = New OleDbCommand("Select * FROM Booths WHERE Booth = ?", conn)
            cmd.Parameters.AddWithValue("?", If(booth, ""))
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
            Dim myid As Object = DataGridView1.Rows(i).Cells(0).Value

            Dim mydate As Object = DataGridView1.Rows(i).Cells(1).Value
            Dim mybooth As Object = DataGridView1.Rows(i).Cells(2).Value
            Dim myitem As Object = DataGridView1.Rows(i).Cells(3).Value
            Dim myamount As Object = DataGridView1.Rows(i).Cells(4).Value
            Dim mystatus As Object = DataGridView1.Rows(i).Cells(5).Value
            Dim myupdate As Object = DataGridView1.Rows(i).Cells(6).Value

            ' Booth is cut to 4 characters and item to 40 before writing. Empty ones are written as
            ' empty text, an empty date as the last date used, and a row with an empty amount is
            ' not written.
            If IsDBNull(mydate) Then mydate = LastDateUsed
            If IsDBNull(mybooth) Then mybooth = ""
            If IsDBNull(myitem) Then myitem = ""
            If IsDBNull(myamount) Then myamount = 0
            If mybooth.Length > 4 Then
                mybooth = mybooth.Substring(0, 4)
            End If
            If myitem.Length > 40 Then
                myitem = myitem.Substring(0, 40)
            End If

            ' A grid date and a LastDateUsed fallback both end here as YYYYMMDD: ToSqlDate
            ' converts the first and leaves the second unchanged.
            ToSqlDate(mydate)

            Dim str As String
            ' Only flagged rows with a positive amount are written. A flagged row of 12.50 is
            ' saved; rows at zero are left to the delete pass below.
            If myupdate = "1" AndAlso myamount > 0 Then
                ' Rows typed in by the user have no Lineid yet, so they are inserted, and their
                ' Update field is stored as 0. Sorting moves rows, so their position does not tell.
                If IsDBNull(myid) Then
                    myupdate = 0
                    str = "INSERT Into [Receipt] (DateofSale, Booth, item, SalesAmt, [Status], [Update]) VALUES (?, ?, ?, ?, ?, ?);"
                    cmd = New OleDbCommand(str, conn)
                    cmd.Parameters.AddWithValue("?", mydate)
                    cmd.Parameters.AddWithValue("?", mybooth)
                    cmd.Parameters.AddWithValue("?", myitem)
                    cmd.Parameters.AddWithValue("?", myamount)
                    cmd.Parameters.AddWithValue("?", mystatus)
                    cmd.Parameters.AddWithValue("?", myupdate)
                Else
                    ' Status comes from the first pass, so after a booth is added to Booths,
                    ' saving clears the Status 0 mark on flagged rows.
                    str = "Update Receipt Set Receipt.DateofSale=?, Receipt.Booth = ?, Receipt.item = ?, Receipt.SalesAmt=?, Receipt.Status=? where Lineid = ?;"
                    cmd = New OleDbCommand(str, conn)
                    cmd.Parameters.AddWithValue("?", mydate)
                    cmd.Parameters.AddWithValue("?", mybooth)
                    cmd.Parameters.AddWithValue("?", myitem)
                    cmd.Parameters.AddWithValue("?", myamount)
                    cmd.Parameters.AddWithValue("?", mystatus)
                    cmd.Parameters.AddWithValue("?", myid)
                End If
                ' Each statement opens and closes the connection itself, and Finally closes it
                ' even if the statement fails.
                conn.Open()
                Try
                    cmd.ExecuteNonQuery()
                Finally
                    conn.Close()
                End Try
            End If
        Next

        ' Stored rows whose amount reads 0 are deleted by their Lineid.
        For i As Integer = 0 To DataGridView1.Rows.Count - 2 'CANT HAVE ZERO AMOUNT IN THE DATABASE
            Dim myid As Object = DataGridView1.Rows(i).Cells(0).Value
            If Not IsDBNull(DataGridView1.Rows(i).Cells(4).Value) AndAlso DataGridView1.Rows(i).Cells(4).Value = "0" Then
                Dim strdelete As Object = "Delete from Receipt where Lineid = ?;"
                cmd = New OleDbCommand(strdelete, conn)
                cmd.Parameters.AddWithValue("?", myid)
                conn.Open()
                Try
                    cmd.ExecuteNonQuery()
                Finally
                    conn.Close()
                End Try
            End If
        Next
        ' Reload so the flags and the highlighting match the saved table.
        LoadGrid()

    End Sub
End Class
