' Shows the Booths table of an Access database in a grid for editing, and writes every row back
' when Button1 is clicked. LoadGrid fills a DataTable, appends a blank row and a computed Blank
' column, and binds the table to the grid. The grid handlers keep one blank row at the end, even
' after sorting. Button1_Click walks the grid rows, inserts those without an ID, updates the rest,
' and then closes the form.
Imports System.Data.OleDb

Public Class Form2

    ''' <summary>
    ''' conn is shared by loading and saving. adp.Fill opens and closes it itself, and the save loop
    ''' opens and closes it around each statement.
    ''' </summary>
    Private ReadOnly conn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=C:\IXMEBEX\DB\IXMEBEX1.accdb")
    Dim cmd As OleDbCommand

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()
        LoadGrid()
    End Sub
    Private Sub LoadGrid()
        cmd = New OleDbCommand("Select * FROM Booths ORDER BY Booth", conn)
        Dim adp As OleDbDataAdapter = New OleDbDataAdapter()
        adp.SelectCommand = cmd
        Dim dt As DataTable = New DataTable()
        adp.Fill(dt)
        ' Mono's grid drops a row typed into its own new row, so a blank row of the table stands in
        ' for it, and CellValueChanged adds the next one. Column Blank marks it, so that a sorted
        ' grid keeps it last.
        dt.DefaultView.AllowNew = False : dt.Rows.Add()
        ' Blank is 1 only when all four data columns are null, as in the row added just above, and
        ' 0 for any loaded row.
        dt.Columns.Add("Blank", GetType(Integer), "IIF(ID IS NULL AND Booth IS NULL AND [Desc] IS NULL AND Rent IS NULL, 1, 0)")
        DataGridView1.DataSource = dt
        ' These hide ID (column 0) and Blank (column 4).
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(4).Visible = False

        DataGridView1.Columns(3).DefaultCellStyle.Format = "C"
        DataGridView1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The loop stops at Count - 2, which leaves the last grid row, the blank row kept at the
        ' end, out of the save.
        For i = 0 To DataGridView1.Rows.Count - 2
            Dim myid = DataGridView1.Rows(i).Cells(0).Value
            Dim mybooth = DataGridView1.Rows(i).Cells(1).Value
            Dim mydesc = DataGridView1.Rows(i).Cells(2).Value
            Dim myrent = DataGridView1.Rows(i).Cells(3).Value
            If IsDBNull(mybooth) Then
                mybooth = ""
            End If
            ' Booth is cut to its first four characters, so "A1234" is saved as "A123".
            If mybooth.length > 4 Then
                mybooth = mybooth.Substring(0, 4)
            End If

            If IsDBNull(myrent) Then
                myrent = 0
            End If
            Dim strQuery As String
            ' A row without an ID was added in the grid. Sorting moves rows, so their position does
            ' not tell.
            If IsDBNull(myid) Then
                strQuery = "INSERT Into [Booths] (Booth, [Desc], Rent) VALUES (?, ?, ?);"
            Else
                strQuery = "Update Booths Set Booths.Booth = ?, Booths.Desc = ?, Booths.Rent = ? where Booths.ID = ?;"
            End If
            cmd = New OleDbCommand(strQuery, conn)
            ' OleDb binds ? markers by position, not by name. The parameters must be added in
            ' marker order, and ID comes last to match the WHERE clause.
            cmd.Parameters.AddWithValue("@Booth", mybooth)
            cmd.Parameters.AddWithValue("@Desc", mydesc)
            cmd.Parameters.AddWithValue("@Rent", myrent)
            If Not IsDBNull(myid) Then
                cmd.Parameters.AddWithValue("@ID", myid)
            End If

            conn.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                conn.Close()
            End Try
        Next

        Me.Close()
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' Editing the last row turns it into data, so another blank row is added to keep one at
        ' the end.
        If e.RowIndex = DataGridView1.Rows.Count - 1 Then DataGridView1.DataSource.Rows.Add()
    End Sub

    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        ' Prefixing Blank keeps the row with Blank = 1 after all loaded rows, whatever column the
        ' user sorted by.
        DataGridView1.DataSource.DefaultView.Sort = "Blank, " & DataGridView1.DataSource.DefaultView.Sort
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    End Sub

End Class
