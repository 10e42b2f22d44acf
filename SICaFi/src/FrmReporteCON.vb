' Fetches a report from a web service as XML and splits its rows into two grids, CAJA and BANCO. A
' row goes to CAJA when its first column is exactly "CAJA" and to BANCO otherwise. It can keep
' only rows whose date column falls between the two date pickers, and it exports both grids to a
' two-sheet workbook. The title label is read once, at load, to set the report name, the date
' column and whether filtering applies, and the search depends on those fields. Other methods
' build a SQL text over one of two databases and run it into the grid picked by the database. The
' export reads the grids back, so it reflects whatever was last bound.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports ClosedXML.Excel

Public Class FrmReporteCON
    ''' <summary>
    ''' SQL text built by ConsulQry and by ConsulQryPT. Both write this same field, so the last call
    ''' decides what it holds.
    ''' </summary>
    Dim Qry As String
    Dim QryPT As String
    ''' <summary>
    ''' Database name chosen in Consulta. It persists between calls, so an nAmbiente other than 1 or
    ''' 2 reuses the previous value, or Nothing on the first call.
    ''' </summary>
    Dim Base As String
    ''' <summary>
    ''' Report name put into the service URL. It stays Nothing when the title matches none of the
    ''' cases in ObtenNombreRep.
    ''' </summary>
    Dim NomRep As String
    ''' <summary>
    ''' Name of the date column used in the DataTable.Select filter. It must be the same column that
    ''' NumColumna indexes, because one is retyped by position and the other is filtered by name.
    ''' </summary>
    Dim NomColumna As String
    ''' <summary>
    ''' Either 136 or 144, set together with Base. It decides which grid receives the query result.
    ''' </summary>
    Dim ambiente As Integer
    Dim NumColumna As Integer
    ''' <summary>
    ''' True only for the three titles handled in ObtenNombreRep. It both shows the date pickers and
    ''' makes the search take the filtered path.
    ''' </summary>
    Dim MuestroFiltro As Boolean

    ''' <summary>
    ''' Runs at load, so the report fields are set before the user can press search. A title changed
    ''' after load is not picked up.
    ''' </summary>
    Private Sub FrmReporteCON_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call ObtenNombreRep()
    End Sub
    ''' <summary>
    ''' Path 1 retypes and filters by date and asks the service for at most 10000 rows. Path 2 shows
    ''' every row and asks for up to 100000.
    ''' </summary>
    Private Sub BtnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles BtnBuscar.Click
        If MuestroFiltro Then
            Call Consultar(1)
        Else
            Call Consultar(2)
        End If
    End Sub
    Private Sub BtnExportar_Click(sender As Object, e As EventArgs) Handles BtnExportar.Click
        Call Exporta_excel()
    End Sub
    ''' <summary>
    ''' Tipo 1 and 2 produce the same column list and date clause over the historical table,
    ''' differing only in the database named in FROM. Any other Tipo leaves Qry as it was.
    ''' </summary>
    Private Sub ConsulQry(ByVal Tipo As Integer)
        Select Case Tipo
            Case 1
                ' Resetting Qry first keeps the += chain from appending to the previous query
                ' text.
                Qry = " "
                Qry += " SELECT [SISTEMA_OPERACION]"
                Qry += "      ,[NUMERO_SUCURSAL]"
                Qry += "      ,[ID_USUARIO]"
                Qry += "      ,[FOLIO_OPERACION]"
                Qry += "      ,[TRANSACCION_EXTERNA]"
                Qry += "      ,[NUMERO_CONSECUTIVO]"
                Qry += "      ,[SISTEMA_AFECTACION]"
                Qry += "      ,[PRODUCTO_AFECTACION]"
                Qry += "      ,[CUENTA_AFECTACION]"
                Qry += "      ,[FECHA_OPERACION]"
                Qry += "      ,[FECHA_APLICACION]"
                Qry += "      ,[TRANSACCION_INTERNA]"
                Qry += "      ,[SISTEMA_ORIGEN]"
                Qry += "      ,[CUENTA_ORIGEN]"
                Qry += "      ,[SISTEMA_DESTINO]"
                Qry += "      ,[CUENTA_DESTINO]"
                Qry += "      ,[MONTO]"
                Qry += "      ,[MONTO_VALORIZADO]"
                Qry += "      ,[MONTO_TOTAL]"
                Qry += "      ,[MONTO_TOTAL_VALORIZADO]"
                Qry += "      ,[FOLIO_AUTORIZACION]"
                Qry += "      ,[CARGO_ABONO]"
                Qry += "      ,[TIPO_CAMBIO_BASE]"
                Qry += "      ,[TIPO_CAMBIO_UTILIZADO]"
                Qry += "      ,[IND_REVERSADO]"
                Qry += "      ,[TRANSACCION_REVERSO]"
                Qry += "      ,[FOLIO_OPERACION_REVERSO]"
                Qry += "      ,[FOLIO_AUTORIZACION_REVERSO]"
                Qry += "      ,[ID_USUARIO_REVERSO]"
                Qry += "      ,[IND_OPERADA_FUERA_LINEA]"
                Qry += "      ,[IND_APLICADA_FUERA_LINEA]"
                Qry += "      ,[FECHA_APLICADA]"
                Qry += "      ,[IND_CONTABILIZADA]"
                Qry += "      ,[IND_GENERA_CONTABILIDAD]"
                Qry += "      ,[CLAVE_CONTABLE]"
                Qry += "      ,[IND_TRANSACCION_EFECTIVO]"
                Qry += "      ,[REFERENCIA_NUMERICA]"
                Qry += "      ,[REFERENCIA_ALFANUMERICA]"
                Qry += "      ,[STATUS]"
                Qry += "      ,[FECHA_ALTA]"
                Qry += "      ,[ID_USUARIO_ALTA]"
                Qry += "      ,[FECHA_MODIFICACION]"
                Qry += "      ,[ID_USUARIO_MODIFICACION]"
                ' The three-part name fixes the database no matter which database the connection
                ' opened by default.
                Qry += "  FROM [CDX_DRAMEVIA_CORE_SRV136].[dbo].[GRAL_TRANSACCIONES_USUARIO_HISTORICO]"
                ' Format maps "/" to the current culture's date separator, so the literal is not
                ' always slash-separated. BETWEEN includes both ends, and the column is compared
                ' by its date alone, so the whole end day is kept.
                Qry += "  where CAST(FECHA_OPERACION AS DATE) between '" & Format(DTPfechai.Value, "yyyy/MM/dd") & "' and '" & Format(DTPfechafin.Value, "yyyy/MM/dd") & "'"

            ' Same text as case 1, with the other database in FROM.
            Case 2
                Qry = " "
                Qry += " SELECT [SISTEMA_OPERACION]"
                Qry += "      ,[NUMERO_SUCURSAL]"
                Qry += "      ,[ID_USUARIO]"
                Qry += "      ,[FOLIO_OPERACION]"
                Qry += "      ,[TRANSACCION_EXTERNA]"
                Qry += "      ,[NUMERO_CONSECUTIVO]"
                Qry += "      ,[SISTEMA_AFECTACION]"
                Qry += "      ,[PRODUCTO_AFECTACION]"
                Qry += "      ,[CUENTA_AFECTACION]"
                Qry += "      ,[FECHA_OPERACION]"
                Qry += "      ,[FECHA_APLICACION]"
                Qry += "      ,[TRANSACCION_INTERNA]"
                Qry += "      ,[SISTEMA_ORIGEN]"
                Qry += "      ,[CUENTA_ORIGEN]"
                Qry += "      ,[SISTEMA_DESTINO]"
                Qry += "      ,[CUENTA_DESTINO]"
                Qry += "      ,[MONTO]"
                Qry += "      ,[MONTO_VALORIZADO]"
                Qry += "      ,[MONTO_TOTAL]"
                Qry += "      ,[MONTO_TOTAL_VALORIZADO]"
                Qry += "      ,[FOLIO_AUTORIZACION]"
                Qry += "      ,[CARGO_ABONO]"
                Qry += "      ,[TIPO_CAMBIO_BASE]"
                Qry += "      ,[TIPO_CAMBIO_UTILIZADO]"
                Qry += "      ,[IND_REVERSADO]"
                Qry += "      ,[TRANSACCION_REVERSO]"
                Qry += "      ,[FOLIO_OPERACION_REVERSO]"
                Qry += "      ,[FOLIO_AUTORIZACION_REVERSO]"
                Qry += "      ,[ID_USUARIO_REVERSO]"
                Qry += "      ,[IND_OPERADA_FUERA_LINEA]"
                Qry += "      ,[IND_APLICADA_FUERA_LINEA]"
                Qry += "      ,[FECHA_APLICADA]"
                Qry += "      ,[IND_CONTABILIZADA]"
                Qry += "      ,[IND_GENERA_CONTABILIDAD]"
                Qry += "      ,[CLAVE_CONTABLE]"
                Qry += "      ,[IND_TRANSACCION_EFECTIVO]"
                Qry += "      ,[REFERENCIA_NUMERICA]"
                Qry += "      ,[REFERENCIA_ALFANUMERICA]"
                Qry += "      ,[STATUS]"
                Qry += "      ,[FECHA_ALTA]"
                Qry += "      ,[ID_USUARIO_ALTA]"
                Qry += "      ,[FECHA_MODIFICACION]"
                Qry += "      ,[ID_USUARIO_MODIFICACION]"
                Qry += "  FROM [CDX_DRAMEVIA_CORE_SRV144].[dbo].[GRAL_TRANSACCIONES_USUARIO_HISTORICO]"
                ' Example: a start of 5 March and an end of 7 March keep operations dated 5, 6 and
                ' 7 March at any hour, since only the date part is compared.
                Qry += "  where CAST(FECHA_OPERACION AS DATE) between '" & Format(DTPfechai.Value, "yyyy/MM/dd") & "' and '" & Format(DTPfechafin.Value, "yyyy/MM/dd") & "'"
        End Select

    End Sub

    ''' <summary>
    ''' Maps nAmbiente 1 to the 136 database and 2 to the 144 one, and runs SqlQry on a
    ''' Windows-authenticated connection. It fills a DataSet and binds a copy of its first table to
    ''' the CAJA grid for 136 or to the BANCO grid for 144. Exceptions are not caught here and reach
    ''' the caller.
    ''' </summary>
    Public Sub Consulta(ByVal SqlQry As String, ByVal nAmbiente As Integer)

        Dim cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        If nAmbiente = 1 Then
            Base = "CDX_DRAMEVIA_CORE_SRV136"
            ambiente = 136
        ElseIf nAmbiente = 2 Then
            Base = "CDX_DRAMEVIA_CORE_SRV144"
            ambiente = 144
        End If

        ' Trusted_Connection signs in as the current Windows account. Database only sets the
        ' default database, since the SQL from ConsulQry names its database itself.
        cn = New SqlClient.SqlConnection("Server=dbserver.example\MSSQLSERVER03;Database=" & Base & ";Trusted_Connection=true;")

        Cmd = cn.CreateCommand
        Cmd.CommandText = SqlQry

        ' Open sits outside the Try. If it throws, no connection is open, and skipping Finally
        ' leaves nothing to close.
        cn.Open()
        Try
            Dim dTable As DataSet
            Using cmd2 As New SqlDataAdapter(Cmd)
                dTable = New DataSet
                ' The connection is already open, so Fill uses it as it is. The result table is
                ' named "Tabla" and is Tables(0) below.
                cmd2.Fill(dTable, "Tabla")
            End Using
            If ambiente = 136 Then
                ' Copy gives the grid its own table, separate from the DataSet built in this call.
                Me.DGVinfoCAJA.DataSource = dTable.Tables(0).Copy
            ElseIf ambiente = 144 Then
                Me.DGVinfoBANCO.DataSource = dTable.Tables(0).Copy
            End If
        Finally
            ' Closing in Finally releases the connection even when Fill or the binding throws.
            cn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same columns, source and date clause as ConsulQry, but with unbracketed names. It
    ''' also writes its result into Qry.
    ''' </summary>
    Private Sub ConsulQryPT(ByVal Tipo As Integer)
        Select Case Tipo
            Case 1
                Qry = " "
                Qry += " SELECT SISTEMA_OPERACION"
                Qry += "      ,NUMERO_SUCURSAL"
                Qry += "      ,ID_USUARIO"
                Qry += "      ,FOLIO_OPERACION"
                Qry += "      ,TRANSACCION_EXTERNA"
                Qry += "      ,NUMERO_CONSECUTIVO"
                Qry += "      ,SISTEMA_AFECTACION"
                Qry += "      ,PRODUCTO_AFECTACION"
                Qry += "      ,CUENTA_AFECTACION"
                Qry += "      ,FECHA_OPERACION"
                Qry += "      ,FECHA_APLICACION"
                Qry += "      ,TRANSACCION_INTERNA"
                Qry += "      ,SISTEMA_ORIGEN"
                Qry += "      ,CUENTA_ORIGEN"
                Qry += "      ,SISTEMA_DESTINO"
                Qry += "      ,CUENTA_DESTINO"
                Qry += "      ,MONTO"
                Qry += "      ,MONTO_VALORIZADO"
                Qry += "      ,MONTO_TOTAL"
                Qry += "      ,MONTO_TOTAL_VALORIZADO"
                Qry += "      ,FOLIO_AUTORIZACION"
                Qry += "      ,CARGO_ABONO"
                Qry += "      ,TIPO_CAMBIO_BASE"
                Qry += "      ,TIPO_CAMBIO_UTILIZADO"
                Qry += "      ,IND_REVERSADO"
                Qry += "      ,TRANSACCION_REVERSO"
                Qry += "      ,FOLIO_OPERACION_REVERSO"
                Qry += "      ,FOLIO_AUTORIZACION_REVERSO"
                Qry += "      ,ID_USUARIO_REVERSO"
                Qry += "      ,IND_OPERADA_FUERA_LINEA"
                Qry += "      ,IND_APLICADA_FUERA_LINEA"
                Qry += "      ,FECHA_APLICADA"
                Qry += "      ,IND_CONTABILIZADA"
                Qry += "      ,IND_GENERA_CONTABILIDAD"
                Qry += "      ,CLAVE_CONTABLE"
                Qry += "      ,IND_TRANSACCION_EFECTIVO"
                Qry += "      ,REFERENCIA_NUMERICA"
                Qry += "      ,REFERENCIA_ALFANUMERICA"
                Qry += "      ,STATUS"
                Qry += "      ,FECHA_ALTA"
                Qry += "      ,ID_USUARIO_ALTA"
                Qry += "      ,FECHA_MODIFICACION"
                Qry += "      ,ID_USUARIO_MODIFICACION"
                Qry += "  FROM CDX_DRAMEVIA_CORE_SRV136.dbo.GRAL_TRANSACCIONES_USUARIO_HISTORICO"
                Qry += "  where CAST(FECHA_OPERACION AS DATE) between '" & Format(DTPfechai.Value, "yyyy/MM/dd") & "' and '" & Format(DTPfechafin.Value, "yyyy/MM/dd") & "'"

            Case 2
                Qry = " "
                Qry += " SELECT SISTEMA_OPERACION"
                Qry += "      ,NUMERO_SUCURSAL"
                Qry += "      ,ID_USUARIO"
                Qry += "      ,FOLIO_OPERACION"
                Qry += "      ,TRANSACCION_EXTERNA"
                Qry += "      ,NUMERO_CONSECUTIVO"
                Qry += "      ,SISTEMA_AFECTACION"
                Qry += "      ,PRODUCTO_AFECTACION"
                Qry += "      ,CUENTA_AFECTACION"
                Qry += "      ,FECHA_OPERACION"
                Qry += "      ,FECHA_APLICACION"
                Qry += "      ,TRANSACCION_INTERNA"
                Qry += "      ,SISTEMA_ORIGEN"
                Qry += "      ,CUENTA_ORIGEN"
                Qry += "      ,SISTEMA_DESTINO"
                Qry += "      ,CUENTA_DESTINO"
                Qry += "      ,MONTO"
                Qry += "      ,MONTO_VALORIZADO"
                Qry += "      ,MONTO_TOTAL"
                Qry += "      ,MONTO_TOTAL_VALORIZADO"
                Qry += "      ,FOLIO_AUTORIZACION"
                Qry += "      ,CARGO_ABONO"
                Qry += "      ,TIPO_CAMBIO_BASE"
                Qry += "      ,TIPO_CAMBIO_UTILIZADO"
                Qry += "      ,IND_REVERSADO"
                Qry += "      ,TRANSACCION_REVERSO"
                Qry += "      ,FOLIO_OPERACION_REVERSO"
                Qry += "      ,FOLIO_AUTORIZACION_REVERSO"
                Qry += "      ,ID_USUARIO_REVERSO"
                Qry += "      ,IND_OPERADA_FUERA_LINEA"
                Qry += "      ,IND_APLICADA_FUERA_LINEA"
                Qry += "      ,FECHA_APLICADA"
                Qry += "      ,IND_CONTABILIZADA"
                Qry += "      ,IND_GENERA_CONTABILIDAD"
                Qry += "      ,CLAVE_CONTABLE"
                Qry += "      ,IND_TRANSACCION_EFECTIVO"
                Qry += "      ,REFERENCIA_NUMERICA"
                Qry += "      ,REFERENCIA_ALFANUMERICA"
                Qry += "      ,STATUS"
                Qry += "      ,FECHA_ALTA"
                Qry += "      ,ID_USUARIO_ALTA"
                Qry += "      ,FECHA_MODIFICACION"
                Qry += "      ,ID_USUARIO_MODIFICACION"
                Qry += "  FROM CDX_DRAMEVIA_CORE_SRV144.dbo.GRAL_TRANSACCIONES_USUARIO_HISTORICO"
                Qry += "  where CAST(FECHA_OPERACION AS DATE) between '" & Format(DTPfechai.Value, "yyyy/MM/dd") & "' and '" & Format(DTPfechafin.Value, "yyyy/MM/dd") & "'"
        End Select
    End Sub

    ''' <summary>
    ''' Both paths download the report XML, read it into a DataSet and copy each row of Tables(0)
    ''' into one of two empty tables that share its schema. Path 1 first turns column NumColumna
    ''' into Date and then keeps only rows between the pickers' dates. Path 2 binds everything as
    ''' read. Any exception is shown in a message box, and a grid already bound before the failure
    ''' keeps its new data.
    ''' </summary>
    Private Sub Consultar(ByVal Tipo As Integer)
        Try
            Select Case Tipo
                Case 1
                    ' NomRep is placed in the query string as it stands. The num parameter is the
                    ' row limit asked of the service.
                    Dim url As String = "http://reports.example/AB/result.php?nf=" & NomRep & "&num=10000&format=xml"
                    Dim request As WebRequest = WebRequest.Create(url)
                    Dim response As WebResponse = request.GetResponse()
                    Dim dtcaja As DataTable
                    Dim dtbanco As DataTable
                    Dim dsRepo As DataSet = New DataSet()
                    Dim dataStream As Stream = response.GetResponseStream()
                    ' When the XML carries no schema, ReadXml infers every column as String. That
                    ' is why path 1 converts the date column explicitly.
                    dsRepo.ReadXml(dataStream)
                    response.Close()
                    ' Clone copies columns without rows, so index c in the copy loops points at
                    ' the same column in the source and in both tables.
                    dtcaja = dsRepo.Tables(0).Clone()
                    dtcaja.Clear()

                    dtbanco = dsRepo.Tables(0).Clone()
                    dtbanco.Clear()
                    ' DataType can be changed here only because the clones have no rows yet. It
                    ' must come before any Rows.Add. An index past the last column throws and ends
                    ' the search.
                    dtcaja.Columns(NumColumna).DataType = GetType(Date)
                    dtbanco.Columns(NumColumna).DataType = GetType(Date)

                    Dim dr As DataRow
                    For f As Integer = 0 To dsRepo.Tables(0).Rows.Count - 1
                        ' Only an exact "CAJA" routes a row to the CAJA table. Any other value,
                        ' such as "BANCO" or an empty string, goes to BANCO.
                        If dsRepo.Tables(0).Rows(f)(0) = "CAJA" Then
                            dr = dtcaja.NewRow()
                            For c As Integer = 0 To dtcaja.Columns.Count - 1
                                If c = NumColumna Then
                                    ' CDate parses the text with the current culture's date rules.
                                    ' One unparseable value aborts the whole search, and neither
                                    ' grid is rebound.
                                    dr(c) = CDate(dsRepo.Tables(0).Rows(f)(c))
                                Else
                                    dr(c) = dsRepo.Tables(0).Rows(f)(c)
                                End If
                            Next
                            dtcaja.Rows.Add(dr)
                        Else
                            dr = dtbanco.NewRow()
                            For c As Integer = 0 To dtbanco.Columns.Count - 1
                                If c = NumColumna Then
                                    dr(c) = CDate(dsRepo.Tables(0).Rows(f)(c))
                                Else
                                    dr(c) = dsRepo.Tables(0).Rows(f)(c)
                                End If
                            Next
                            dtbanco.Rows.Add(dr)
                        End If
                    Next

                    ' The bounds carry no time of day: the start is inclusive and the end is the
                    ' midnight after the end day, so that whole day is kept. The month text is
                    ' written in the invariant culture, the only one the expression parser reads.
                    ' The compared column must be the one retyped to Date, or the comparison
                    ' fails.
                    Dim drCaja() As DataRow = dtcaja.Select(String.Format("#{0}#<=" & NomColumna & " AND #{1}#>" & NomColumna & "", DTPfechai.Value.ToString("dd MMM yyyy", CultureInfo.InvariantCulture), DTPfechafin.Value.AddDays(1).ToString("dd MMM yyyy", CultureInfo.InvariantCulture)))
                    ' Clone keeps the Date-typed schema, and ImportRow copies each selected row.
                    ' The grid therefore shows only the rows inside the range.
                    Dim dtCajaFil As DataTable = dtcaja.Clone
                    dtCajaFil.Clear()
                    For Each fila As DataRow In drCaja
                        dtCajaFil.ImportRow(fila)
                    Next
                    ' The grid receives its own copy of the filtered table.
                    DGVinfoCAJA.DataSource = dtCajaFil.Copy

                    ' Example: a start of 1 June and an end of 30 June give the bounds "01 Jun"
                    ' and "01 Jul" of that year. A row at 30 June 23:59 is kept and one at 1 July
                    ' 00:00 is dropped.
                    Dim drBanco() As DataRow = dtbanco.Select(String.Format("#{0}#<=" & NomColumna & " AND #{1}#>" & NomColumna & "", DTPfechai.Value.ToString("dd MMM yyyy", CultureInfo.InvariantCulture), DTPfechafin.Value.AddDays(1).ToString("dd MMM yyyy", CultureInfo.InvariantCulture)))
                    Dim dtBancoFil As DataTable = dtbanco.Clone
                    dtBancoFil.Clear()
                    For Each fila As DataRow In drBanco
                        dtBancoFil.ImportRow(fila)
                    Next

                    DGVinfoBANCO.DataSource = dtBancoFil.Copy

                ' No column is retyped on this path, so every value keeps the type ReadXml gave it
                ' and no date filter applies.
                Case 2
                    Dim url As String = "http://reports.example/AB/result.php?nf=" & NomRep & "&num=100000&format=xml"
                    Dim request As WebRequest = WebRequest.Create(url)
                    Dim response As WebResponse = request.GetResponse()
                    Dim dtcaja As DataTable
                    Dim dtbanco As DataTable
                    Dim dsRepo As DataSet = New DataSet()
                    Dim dataStream As Stream = response.GetResponseStream()
                    dsRepo.ReadXml(dataStream)
                    response.Close()
                    dtcaja = dsRepo.Tables(0).Clone()
                    dtcaja.Clear()
                    dtbanco = dsRepo.Tables(0).Clone()
                    dtbanco.Clear()

                    Dim dr As DataRow
                    For f As Integer = 0 To dsRepo.Tables(0).Rows.Count - 1
                        If dsRepo.Tables(0).Rows(f)(0) = "CAJA" Then
                            dr = dtcaja.NewRow()
                            For c As Integer = 0 To dtcaja.Columns.Count - 1
                                dr(c) = dsRepo.Tables(0).Rows(f)(c)
                            Next
                            dtcaja.Rows.Add(dr)
                        Else
                            dr = dtbanco.NewRow()
                            For c As Integer = 0 To dtbanco.Columns.Count - 1
                                dr(c) = dsRepo.Tables(0).Rows(f)(c)
                            Next
                            dtbanco.Rows.Add(dr)
                        End If
                    Next
                    ' Both grids are replaced only after every row has been split.
                    DGVinfoCAJA.DataSource = dtcaja.Copy
                    DGVinfoBANCO.DataSource = dtbanco.Copy
            End Select

        Catch ex As Exception
            ' Web, XML, parsing and binding errors all end here, shown as a message.
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Maps thirteen titles to a report name and sets only NomRep. The date column, filter flag and
    ''' caption stay untouched. An unlisted title leaves NomRep unchanged.
    ''' </summary>
    Private Sub ObtenNombreRepAnt()
        Dim DescripcionRep As String

        DescripcionRep = LblTitulo.Text

        Select Case DescripcionRep
            Case "Reporte Cartera"
                NomRep = "CREDITO_CARTERA"
            Case "Reporte Colocacion Mensual"
                NomRep = "COMERCIAL_COLOCACIONPORMES"
            Case "Reporte Creditos Cancelados"
                NomRep = "COMERCIAL_CREDITOSCANCELADOS"
            Case "Reporte Saldos por Ejecutivo"
                NomRep = "COMERCIAL_SALDOPOREJECUTIVO"
            Case "Reporte Saldos por Sucursal"
                NomRep = "COMERCIAL_SALDOPORSUCURSAL"
            Case "Reporte Clientes Unicos"
                NomRep = "CREDITO_CLIENTESUNICOS"
            Case "Reporte Detalle de Pagos"
                NomRep = "FINANZAS_DETALLEDEPAGOS"
            Case "Reporte Pagos Totales"
                NomRep = "FINANZAS_PAGOSTOTALES"
            Case "Reporte Transferencias"
                NomRep = "FINANZAS_TRANSFERENCIAS"
            Case "Reporte Detalle por Cuentas"
                NomRep = "RIESGOS_DETALLEPORCUENTAS"
            Case "Reporte Ficha de Productos"
                NomRep = "RIESGOS_FICHAPRODUCTOS"
            Case "Reporte Permisos por Perfil"
                NomRep = "RIESGOS_PERMISOSPORPERFIL"
            Case "Reporte Proximas Vencimientos"
                NomRep = "RIESGOS_FUTURASAMORTIZACIONES"
        End Select
    End Sub
    ''' <summary>
    ''' Only three titles set the report name, date column name and index, filter flag and caption.
    ''' Any other title leaves them at their defaults of Nothing, 0 and False, so the pickers stay
    ''' hidden and the search runs path 2 with an empty nf.
    ''' </summary>
    Private Sub ObtenNombreRep()
        Try

            Select Case LblTitulo.Text
                Case "Reporte Detalle de Pagos"
                    NomRep = "FINANZAS_DETALLEDEPAGOS"
                    NomColumna = "FECHA_OPERACION"
                    ' NumColumna is the position of NomColumna in the service's output. For
                    ' example, "Reporte Transferencias" filters on column 1, named OPERACION.
                    NumColumna = 10
                    MuestroFiltro = True
                    Me.Text = "Reportes de Finanzas"
                Case "Reporte Pagos Totales"
                    NomRep = "FINANZAS_PAGOSTOTALES"
                    NomColumna = "FECHA_OPERACION"
                    NumColumna = 3
                    MuestroFiltro = True
                    Me.Text = "Reportes de Finanzas"
                Case "Reporte Transferencias"
                    NomRep = "FINANZAS_TRANSFERENCIAS"
                    NomColumna = "OPERACION"
                    NumColumna = 1
                    MuestroFiltro = True
                    Me.Text = "Reportes de Finanzas"
            End Select
            ' The pickers and their labels follow the flag. For titles that set no filter they
            ' stay hidden.
            lblFInicial.Visible = MuestroFiltro
            lblFFinal.Visible = MuestroFiltro
            DTPfechai.Visible = MuestroFiltro
            DTPfechafin.Visible = MuestroFiltro

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds a DataTable from each grid, taking header texts as column names and each column's
    ''' value type. It copies each cell as text and saves both tables as sheets CAJA and BANCO of a
    ''' workbook in a fixed folder. It then offers to open the file. Any failure is shown in a
    ''' message box.
    ''' </summary>
    Private Sub Exporta_excel()
        Try


            Dim dtCaja As DataTable = New DataTable()

            ' agregar columnas al data table
            For Each dc As DataGridViewColumn In DGVinfoCAJA.Columns
                ' Header text becomes the column name. Two grid columns with the same header make
                ' Columns.Add throw a DuplicateNameException.
                dtCaja.Columns.Add(dc.HeaderText, dc.ValueType)
            Next

            ' agrear filas del Datagridview al datatable
            For Each dr As DataGridViewRow In DGVinfoCAJA.Rows

                ' verifica que no se la última fila
                If (dtCaja.Rows.Count - 1 = DGVinfoCAJA.Rows.Count - 2) Then
                    ' Example: with 4 grid rows the test holds once the table has 3 rows, so grid
                    ' rows 1 to 3 are copied and the 4th is skipped. With a single grid row
                    ' nothing is copied.
                    Continue For
                End If

                ' create new data table row 
                dtCaja.Rows.Add()

                ' populate the row from datagrid to datatable
                For dgvc As Integer = 0 To dr.Cells.Count - 1
                    ' The cell value goes in as text and is stored under the column's type. A cell
                    ' whose Value is Nothing makes ToString throw and ends the export.
                    dtCaja.Rows(dtCaja.Rows.Count - 1)(dgvc) = dr.Cells(dgvc).Value.ToString()
                Next

            Next

            ' Same rebuild for the BANCO grid, with the same skip rule for its last row.
            Dim dtBanco As DataTable = New DataTable()

            ' agregar columnas al data table
            For Each dc As DataGridViewColumn In DGVinfoBANCO.Columns
                dtBanco.Columns.Add(dc.HeaderText, dc.ValueType)
            Next

            ' agrear filas del Datagridview al datatable
            For Each dr As DataGridViewRow In DGVinfoBANCO.Rows

                ' verifica que no se la última fila
                If (dtBanco.Rows.Count - 1 = DGVinfoBANCO.Rows.Count - 2) Then
                    Continue For
                End If

                ' create new data table row 
                dtBanco.Rows.Add()

                ' populate the row from datagrid to datatable
                For dgvc As Integer = 0 To dr.Cells.Count - 1
                    dtBanco.Rows(dtBanco.Rows.Count - 1)(dgvc) = dr.Cells(dgvc).Value.ToString()
                Next

            Next

            Dim RutaExportData As String
            ' Fixed output folder, created when it does not exist. Day and month are not
            ' zero-padded in the file name, so 5 March gives "<title> 5-3-<year>.xlsx". The same
            ' title on the same day yields the same name.
            RutaExportData = "C:\Reportes\"
            ' Check whether directory does not exist.
            If Not System.IO.Directory.Exists(RutaExportData) Then
                ' Create directory.
                System.IO.Directory.CreateDirectory(RutaExportData)
            End If
            ' Abre un libro Excel 
            Using libro As XLWorkbook = New XLWorkbook

                ' Crea una hoga y agrega la datatable al libro (workbook)
                libro.Worksheets.Add(dtCaja, "CAJA")
                ' Each sheet takes its table with the column names as a header row. The sheet
                ' names are fixed, so both sheets exist even when a grid is empty.
                libro.Worksheets.Add(dtBanco, "BANCO")
                ' Guarda el libro
                libro.SaveAs(RutaExportData & LblTitulo.Text & " " & Now.Day & "-" & Now.Month & "-" & Now.Year & ".xlsx")
            End Using
            ' The path is built again from Now in the same way as when saving, so it names the
            ' file just written.
            If MsgBox("Se exporto correctamente, abrir el archivo?", vbYesNo) = vbYes Then
                Dim oProceso As New Process
                Dim oInicio As New ProcessStartInfo(RutaExportData & LblTitulo.Text & " " & Now.Day & "-" & Now.Month & "-" & Now.Year & ".xlsx")
                ' With UseShellExecute the workbook opens in whatever program is associated with
                ' .xlsx instead of being started as an executable.
                oInicio.UseShellExecute = True
                oInicio.WindowStyle = ProcessWindowStyle.Normal
                oProceso.StartInfo = oInicio
                oProceso.Start()
            End If
        Catch ex As Exception
            ' Errors from reading the grids, creating the folder, saving or opening all end in
            ' this message.
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub
End Class
