Imports System.Data.SqlClient

''' <summary>
''' Queries with values passed as parameters (@p0, @p1 ... in the order given), on the company
''' connection cs as CaricaCB and CaricaDGridView use it.
''' </summary>
Module SqlParametri

    Private Function ComandoParam(ByVal S As String, ByVal Valori() As Object) As SqlCommand
        Apri_Cs()
        Dim Comm As SqlCommand = cs.CreateCommand()
        Comm.CommandText = S
        For n As Integer = 0 To UBound(Valori)
            Comm.Parameters.AddWithValue("@p" & n, IIf(Valori(n) Is Nothing, DBNull.Value, Valori(n)))
        Next
        Return Comm
    End Function

    ''' <summary>The rows of a query.</summary>
    Public Function TabellaParam(ByVal S As String, ByVal ParamArray Valori() As Object) As DataTable
        Dim Tabella As New DataTable
        Dim Comm As SqlCommand = ComandoParam(S, Valori)
        Tabella.Load(Comm.ExecuteReader())
        Comm.Dispose()
        cs.Close()
        Return Tabella
    End Function

    ''' <summary>Runs a statement; returns the rows it touched.</summary>
    Public Function EseguiSqlParam(ByVal S As String, ByVal ParamArray Valori() As Object) As Integer
        Dim Comm As SqlCommand = ComandoParam(S, Valori)
        EseguiSqlParam = Comm.ExecuteNonQuery()
        Comm.Dispose()
        cs.Close()
    End Function

    ''' <summary>
    ''' Shows the rows of a query in a grid, read only, with the filtering column headers the other
    ''' grids have.
    ''' </summary>
    Public Sub CaricaGrigliaParam(ByVal Grid As DataGridView, ByVal S As String, ByVal ParamArray Valori() As Object)
        MostraTabella(Grid, TabellaParam(S, Valori))
    End Sub

    ''' <summary>Shows a table in a grid as CaricaGrigliaParam does.</summary>
    Public Sub MostraTabella(ByVal Grid As DataGridView, ByVal Tabella As DataTable)
        Grid.DataSource = New BindingSource(Tabella, Nothing)
        For Each d As DataGridViewColumn In Grid.Columns
            d.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(d.HeaderCell)
            d.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            If d.ValueType Is GetType(Decimal) Or d.ValueType Is GetType(Double) Then
                d.DefaultCellStyle.Format = "#,##0.00"
                d.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next
        Grid.RowTemplate.Height = 19
        Grid.ReadOnly = True
    End Sub

    ''' <summary>The value of a column of the grid's current row (Nothing without one).</summary>
    Public Function ValoreRiga(ByVal Grid As DataGridView, ByVal Colonna As String) As Object
        If Grid.CurrentRow Is Nothing Then Return Nothing
        Return Grid.CurrentRow.Cells(Colonna).Value
    End Function

    ''' <summary>
    ''' Writes the visible columns of a grid to a new workbook (company name and title on top,
    ''' headers on row 4, rows from 5) and offers to save it, as the other exports do.
    ''' </summary>
    Public Sub EsportaGrigliaXls(ByVal Grid As DataGridView, ByVal Titolo As String)
        On Error Resume Next
        GetExcel(NomeFolderTemp & "\ExpForm.xlsx")
        MyXl.Application.Visible = True
        MyXl.Application.Cells(1, 1).Value = Nome_Azienda
        MyXl.Application.Cells(2, 1).Value = Titolo
        Dim c As Integer = 0
        For Each d As DataGridViewColumn In Grid.Columns
            If d.Visible Then
                c += 1
                MyXl.Application.Cells(4, c).Value = d.HeaderText
                For r As Integer = 0 To Grid.Rows.Count - 1
                    MyXl.Application.Cells(r + 5, c).Value = Grid.Rows(r).Cells(d.Index).Value
                Next
            End If
        Next
        SalvaXls(Titolo)
    End Sub

End Module
