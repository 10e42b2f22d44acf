''' <summary>
''' Stand-in for the reports web service (…/AB/result.php) that FrmReporteCON and FrmReporteCRED
''' download their reports from. Usage: ServicioReportes.exe &lt;port&gt; &lt;data folder&gt;.
''' It listens on 127.0.0.1 only and is reached as the program's HTTP proxy (http_proxy), so the
''' request line carries the whole URL. GET …/AB/result.php?nf=NAME&amp;num=N answers the first N rows
''' of &lt;data folder&gt;/NAME.csv (a header line of column names, then rows, comma-separated) as
''' XML that DataSet.ReadXml reads as one table; a report with no file answers 404.
''' </summary>
Module ServicioReportes
    Sub Main(args As String())
        Dim oyente As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        oyente.Start()
        Do
            Using cliente As TcpClient = oyente.AcceptTcpClient()
                Atiende(cliente.GetStream(), args(1))
            End Using
        Loop
    End Sub

    Private Sub Atiende(flujo As Stream, carpeta As String)
        Dim lector As New StreamReader(flujo, Encoding.ASCII)
        Dim destino As String = lector.ReadLine().Split(" "c)(1)
        Do While lector.ReadLine() <> ""
        Loop
        Dim url As New Uri(New Uri("http://localhost/"), destino)
        Dim parametros = url.Query.TrimStart("?"c).Split("&"c).Select(Function(p) p.Split("="c)).
            ToDictionary(Function(p) Uri.UnescapeDataString(p(0)), Function(p) Uri.UnescapeDataString(p.Last()))
        Dim archivo As String = Path.Combine(carpeta, parametros("nf") & ".csv")
        Dim estado As String = "404 Not Found"
        Dim cuerpo As Byte() = {}
        If url.AbsolutePath.EndsWith("/AB/result.php") AndAlso File.Exists(archivo) Then
            Dim lineas As String() = File.ReadAllLines(archivo, Encoding.UTF8).Where(Function(l) l <> "").ToArray()
            Dim columnas As String() = lineas(0).Split(","c)
            Dim tabla As New XElement("NewDataSet",
                lineas.Skip(1).Take(CInt(parametros("num"))).Select(Function(l) New XElement("Table",
                    l.Split(","c).Select(Function(valor, i) New XElement(columnas(i), valor)))))
            estado = "200 OK"
            cuerpo = Encoding.UTF8.GetBytes(tabla.ToString())
        End If
        Dim cabecera As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & estado & vbCrLf &
            "Content-Type: text/xml; charset=utf-8" & vbCrLf & "Content-Length: " & cuerpo.Length & vbCrLf &
            "Connection: close" & vbCrLf & vbCrLf)
        flujo.Write(cabecera, 0, cabecera.Length)
        flujo.Write(cuerpo, 0, cuerpo.Length)
    End Sub
End Module
