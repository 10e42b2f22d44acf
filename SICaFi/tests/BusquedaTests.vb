''' <summary>
''' Tests that search reports through the screens against the report service, which the Servicio
''' class fixture starts once for the whole class. They check which identifiers land in the CAJA and
''' BANCO grids. Dated searches run under both en-US and es-MX. An undated report must show all its
''' rows split between the grids, and a missing report file must warn with a 404 while keeping the
''' earlier rows. Repeated searches must not exhaust connections.
''' </summary>
Public Class BusquedaTests
    Implements IClassFixture(Of Servicio)
    Private ReadOnly servicio As Servicio

    ''' <summary>
    ''' xUnit passes in the shared fixture, and only its Datos folder is used.
    ''' </summary>
    Sub New(servicio As Servicio)
        Me.servicio = servicio
    End Sub

    ''' <summary>Under a Spanish culture too, where April is "abr"; 1006 falls on the end day after
    ''' midnight.</summary>
    <Theory>
    <InlineData("en-US")>
    <InlineData("es-MX")>
    Sub DetalleDePagosMuestraSoloLasFilasDelRango(cultura As String)
        EnUi(Sub()
                 ' The culture is set on the test thread, which also runs the forms, before any
                 ' screen is built.
                 Thread.CurrentThread.CurrentCulture = New CultureInfo(cultura)
                 Dim pantalla As FrmReporteCON = BuscaDetalleDePagos()
                 ' Rows outside the range are left out, and each grid holds only its own rows, in
                 ' the order shown.
                 Assert.Equal({"1002", "1004"}, Columna(pantalla.DGVinfoCAJA, "FOLIO_OPERACION"))
                 Assert.Equal({"1003", "1006"}, Columna(pantalla.DGVinfoBANCO, "FOLIO_OPERACION"))
             End Sub)
    End Sub

    ''' <summary>Under a Spanish culture too; 500300 opens on the end day after midnight.</summary>
    <Theory>
    <InlineData("en-US")>
    <InlineData("es-MX")>
    Sub CarteraMuestraSoloLasFilasDelRango(cultura As String)
        EnUi(Sub()
                 Thread.CurrentThread.CurrentCulture = New CultureInfo(cultura)
                 Dim pantalla As FrmReporteCRED = BuscaCartera()
                 Assert.Equal({"500101"}, Columna(pantalla.DGVinfoCAJA, "NUMERO_CUENTA"))
                 Assert.Equal({"500200", "500300"}, Columna(pantalla.DGVinfoBANCO, "NUMERO_CUENTA"))
             End Sub)
    End Sub

    <Fact>
    Sub ClientesTopMuestraTodasLasFilasSeparadas()
        EnUi(Sub()
                 Dim pantalla As FrmReporteCRED = BuscaClientesTop()
                 Assert.Equal({"9005", "9001"}, Columna(pantalla.DGVinfoCAJA, "NUMERO_CLIENTE"))
                 Assert.Equal({"9004", "9002"}, Columna(pantalla.DGVinfoBANCO, "NUMERO_CLIENTE"))
             End Sub)
    End Sub

    <Fact>
    Sub UnReporteSinRespuestaAvisaYConservaLasPestanas()
        ' The report file sits in the fixture's data folder, which the service reads on every
        ' request.
        Dim archivo As String = Path.Combine(servicio.Datos, "RIESGOS_CLIENTESTOP.csv")
        EnUi(Sub()
                 Dim pantalla As FrmReporteCRED = BuscaClientesTop()
                 ' Renaming the file after a successful first search makes the service answer 404
                 ' to the next one.
                 File.Move(archivo, archivo & ".bak")
                 Try
                     Assert.Contains("404", Responde(AddressOf pantalla.BtnBuscar.PerformClick))
                 Finally
                     ' The file is restored even if the assertion fails, so later tests in the
                     ' class still find it.
                     File.Move(archivo & ".bak", archivo)
                 End Try
                 ' The grids must still hold the rows from the first search.
                 Assert.Equal({"9005", "9001"}, Columna(pantalla.DGVinfoCAJA, "NUMERO_CLIENTE"))
                 Assert.Equal({"9004", "9002"}, Columna(pantalla.DGVinfoBANCO, "NUMERO_CLIENTE"))
             End Sub)
    End Sub

    ''' <summary>Each search closes its response; a leaked one holds a connection, and once the
    ''' proxy's connections are held the next search times out.</summary>
    <Fact>
    Sub LasBusquedasSeguidasNoAgotanLasConexiones()
        EnUi(Sub()
                 ' Four rounds of three searches make twelve, and each one signs in again; every
                 ' helper asserts that no box came up, so a timeout fails the test.
                 For vez As Integer = 1 To 4
                     BuscaDetalleDePagos()
                     BuscaCartera()
                     BuscaClientesTop()
                 Next
             End Sub)
    End Sub

    ''' <summary>Clientes TOP, an undated report, from the menu.</summary>
    Private Function BuscaClientesTop() As FrmReporteCRED
        Entrar().ClientesTOPToolStripMenuItem.PerformClick()
        Dim pantalla As FrmReporteCRED = Forms.FrmReporteCRED
        ' No dates are set; the search must finish without a message box.
        Assert.Null(Responde(AddressOf pantalla.BtnBuscar.PerformClick))
        Return pantalla
    End Function
End Class
