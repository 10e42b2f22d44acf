''' <summary>
''' What the tests share: each test drives the real forms on a thread of its own (so it gets fresh
''' default form instances), clicks their controls, answers the message boxes they raise, and signs
''' in as the program does.
''' </summary>
Module Ayuda
    Function Forms() As Global.SICaFi.My.MyProject.MyForms
        Return Global.SICaFi.My.MyProject.Forms
    End Function

    Sub EnUi(prueba As Action)
        Dim fallo As ExceptionDispatchInfo = Nothing
        Dim hilo As New Thread(Sub()
                                   Try
                                       prueba()
                                   Catch ex As Exception
                                       fallo = ExceptionDispatchInfo.Capture(ex)
                                   Finally
                                       For Each abierta As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           abierta.Dispose()
                                       Next
                                   End Try
                               End Sub)
        hilo.SetApartmentState(ApartmentState.STA)
        hilo.Start()
        hilo.Join()
        If fallo IsNot Nothing Then fallo.Throw()
    End Sub

    ''' <summary>A click on a control that has no PerformClick, such as a PictureBox.</summary>
    Sub Clic(control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs accion and answers the message box it raises with respuesta. Returns the box's text, or
    ''' Nothing when no box came up.
    ''' </summary>
    Function Responde(accion As Action, Optional respuesta As DialogResult = DialogResult.OK) As String
        Dim texto As String = Nothing
        Dim reloj As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   Dim caja As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                   If caja Is Nothing Then Return
                                   texto = CStr(caja.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(caja))
                                   caja.DialogResult = respuesta
                               End Sub
        reloj.Start()
        accion()
        reloj.Dispose()
        Return texto
    End Function

    Function Entrar() As FrmOpciones
        Dim acceso As FrmLoginvb = Forms.FrmLoginvb
        acceso.Show()
        acceso.TxtUsuario.Text = "ana"
        acceso.TxtContrasena.Text = "secreta"
        Assert.Null(Responde(AddressOf acceso.BtnIngresar.PerformClick))
        Return Forms.FrmOpciones
    End Function

    ''' <summary>Detalle de Pagos from the menu, searched from 1 February to 1 April 2026.</summary>
    Function BuscaDetalleDePagos() As FrmReporteCON
        Entrar().DetalleDePagosToolStripMenuItem.PerformClick()
        Dim pantalla As FrmReporteCON = Forms.FrmReporteCON
        pantalla.DTPfechai.Value = #2/1/2026#
        pantalla.DTPfechafin.Value = #4/1/2026#
        Assert.Null(Responde(Sub() Clic(pantalla.BtnBuscar)))
        Return pantalla
    End Function

    ''' <summary>Cartera from the menu, consulted from 20 February to 1 April 2026.</summary>
    Function BuscaCartera() As FrmReporteCRED
        Entrar().CARTERAToolStripMenuItem.PerformClick()
        Dim pantalla As FrmReporteCRED = Forms.FrmReporteCRED
        pantalla.DTPfechai.Value = #2/20/2026#
        pantalla.DTPfechafin.Value = #4/1/2026#
        Assert.Null(Responde(AddressOf pantalla.BtnBuscar.PerformClick))
        Return pantalla
    End Function

    Function Columna(grid As DataGridView, nombre As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(nombre).Value)).ToArray()
    End Function
End Module

''' <summary>
''' Starts the report-service stand-in (stubs/) on a free loopback port with the shipped data, and
''' points WebRequest's default proxy at it, as http_proxy does for the program.
''' </summary>
Public Class Servicio
    Implements IDisposable
    Public ReadOnly Datos As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos")
    Private ReadOnly proceso As Process

    Public Sub New()
        Dim libre As New Sockets.TcpListener(IPAddress.Loopback, 0)
        libre.Start()
        Dim puerto As Integer = CType(libre.LocalEndpoint, IPEndPoint).Port
        libre.Stop()
        Dim programa As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServicioReportes.exe")
        proceso = Process.Start(New ProcessStartInfo("mono", $"""{programa}"" {puerto} ""{Datos}""") With {.UseShellExecute = False})
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", puerto)
        For intento As Integer = 1 To 100
            Try
                Call New WebClient().DownloadString("http://reports.example/AB/result.php?nf=RIESGOS_CLIENTESTOP&num=1")
                Exit For
            Catch ex As WebException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        proceso.Kill()
    End Sub
End Class
