''' <summary>
''' Tests that search a dated report on each of the two screen types, then export it, answering No
''' to opening the file. Afterwards they read the workbook with ClosedXML and compare its CAJA and
''' BANCO sheets cell by cell with the grids. The class fixture starts the report service those
''' searches need.
''' </summary>
Public Class ExportacionTests
    Implements IClassFixture(Of Servicio)

    <Fact>
    Sub DetalleDePagosSeExportaConAmbasPestanas()
        EnUi(Sub()
                 Dim pantalla As FrmReporteCON = BuscaDetalleDePagos()
                 ' The box text is the only sign that the export finished; answering No leaves the
                 ' file unopened.
                 Assert.Equal("Se exporto correctamente, abrir el archivo?", Responde(Sub() Clic(pantalla.BtnExportar), DialogResult.No))
                 CompruebaLibro(pantalla.LblTitulo.Text, pantalla.DGVinfoCAJA, pantalla.DGVinfoBANCO)
             End Sub)
    End Sub

    <Fact>
    Sub CarteraSeExportaConAmbasPestanas()
        EnUi(Sub()
                 Dim pantalla As FrmReporteCRED = BuscaCartera()
                 Assert.Equal("Se exporto correctamente, abrir el archivo?", Responde(Sub() Clic(pantalla.BtnExportar), DialogResult.No))
                 CompruebaLibro(pantalla.LblTitulo.Text, pantalla.DGVinfoCAJA, pantalla.DGVinfoBANCO)
             End Sub)
    End Sub

    ''' <summary>
    ''' The workbook lies where the screens save it: on Linux "C:\Reportes\" is a folder name, and
    ''' the file beside it carries that text before its own name.
    ''' </summary>
    Private Sub CompruebaLibro(titulo As String, caja As DataGridView, banco As DataGridView)
        Dim carpeta As String = "C:\Reportes\"
        ' Day and month are not zero-padded, so the fifth of March gives the suffix "5-3-"
        ' followed by the year.
        Dim archivo As String = carpeta & titulo & " " & Now.Day & "-" & Now.Month & "-" & Now.Year & ".xlsx"
        Try
            Using libro As New XLWorkbook(archivo)
                Compara(libro.Worksheet("CAJA"), caja)
                Compara(libro.Worksheet("BANCO"), banco)
            End Using
        Finally
            File.Delete(archivo)
            ' Directory.Delete without recursion needs the folder to be empty, so the file is
            ' removed first.
            Directory.Delete(carpeta)
        End Try
    End Sub

    Private Sub Compara(hoja As IXLWorksheet, grid As DataGridView)
        Dim filas = grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList()
        Assert.NotEmpty(filas)
        ' Row 1 holds the headers, so two grid rows put the last used row at 3.
        Assert.Equal(filas.Count + 1, hoja.LastRowUsed().RowNumber())
        For c As Integer = 0 To grid.Columns.Count - 1
            Assert.Equal(grid.Columns(c).HeaderText, hoja.Cell(1, c + 1).GetString())
            For f As Integer = 0 To filas.Count - 1
                ' Data starts at sheet row 2 and column 1, and each cell is compared as text
                ' against the grid value's ToString.
                Assert.Equal(filas(f).Cells(c).Value.ToString(), hoja.Cell(f + 2, c + 1).GetString())
            Next
        Next
    End Sub
End Class
