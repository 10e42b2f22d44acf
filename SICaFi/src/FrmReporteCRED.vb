' Shows credit and risk reports in two grids, one for rows whose first column is "CAJA" and one
' for all other rows, and exports both grids to a two-sheet Excel workbook. On load, the title
' label's text picks the report name, an optional date column and whether the date pickers are
' shown. Those fields then drive the search: the report is fetched as XML over HTTP and split row
' by row into the two grids, and when the filter is shown it is also cut to the picked date range.
' Other members build SQL text into Qry for one of two databases, or run a query straight against
' SQL Server and bind the result to the grid matching that database. Every path writes into the
' same shared fields and grids, so ObtenNombreRep has to run before any search.
Imports System
Imports System.Net
Imports System.IO
Imports System.Data
Imports System.Xml
Imports System.Data.SqlClient
Imports ClosedXML.Excel

''' <summary>
''' Form-level fields hold state shared across calls; none are reset between searches, so each
''' search reads whatever values the last caller left.
''' </summary>
Public Class FrmReporteCRED
    ''' <summary>
    ''' SQL text built by the ConsulQry* methods; each of them overwrites it when Tipo is 1 or 2 and
    ''' leaves it unchanged for any other value.
    ''' </summary>
    Dim Qry As String
	Dim QryPT As String
	''' <summary>
	''' Database name put into the connection string by Consulta; it keeps the value from the
	''' previous call when nAmbiente is neither 1 nor 2.
	''' </summary>
	Dim Base As String
    ''' <summary>
    ''' Report name sent as the nf parameter of the report service URL; it stays Nothing until
    ''' ObtenNombreRep matches a known title.
    ''' </summary>
    Dim NomRep As String
	''' <summary>
	''' Column name placed in the DataTable.Select date expression in Consultar case 1; only
	''' meaningful when MuestroFiltro is True.
	''' </summary>
	Dim NomColumna As String
	''' <summary>
	''' Set by Consulta to 136 or 144 to choose which grid gets the result.
	''' </summary>
	Dim ambiente As Integer
	''' <summary>
	''' Zero-based index of the column that Consultar case 1 retypes to Date; it must agree with
	''' NomColumna for the range filter to compare dates rather than text.
	''' </summary>
	Dim NumColumna As Integer
	''' <summary>
	''' True when the report has a date column to filter on; it controls both the visibility of the
	''' date pickers and which branch of Consultar runs.
	''' </summary>
	Dim MuestroFiltro As Boolean
    ''' <summary>
    ''' Fills the report fields from the title before the user can search, so NomRep is set by the
    ''' time BtnBuscar is clicked.
    ''' </summary>
    Private Sub FrmReporteCRED_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ObtenNombreRep()
    End Sub
    ''' <summary>
    ''' Exports whatever the two grids show at the moment, so export after a search to include its
    ''' rows.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As EventArgs) Handles BtnExportar.Click
        Exporta_excel()
    End Sub

	''' <summary>
	''' Runs SqlQry against the database chosen by nAmbiente and binds the first result table to the
	''' grid for that database: 1 selects the SRV136 base and the CAJA grid, 2 selects the SRV144
	''' base and the BANCO grid.
	''' </summary>
	Sub Consulta(SqlQry As String, nAmbiente As Integer)
		Dim Cnx As SqlConnection
		Dim comand As SqlCommand
		' Any nAmbiente other than 1 or 2 leaves Base and ambiente as they were, so the query goes
		' to the previously used database and grid.
		If nAmbiente = 1 Then
			Base = "CDX_LGCP_CORE_SRV136"
			ambiente = 136
		ElseIf nAmbiente = 2 Then
			Base = "CDX_LGCP_CORE_SRV144"
			ambiente = 144
		End If
		' Integrated Windows authentication is used, so access depends on the account running the
		' form.
		Cnx = New SqlConnection("Server=sqlhost.example\MSSQLSERVER03;Database=" & Base & ";Trusted_Connection=true;")
		comand = Cnx.CreateCommand
		comand.CommandText = SqlQry
		' The connection is opened before the Try; if Open throws, the Finally never runs, but no
		' open connection is left to close.
		Cnx.Open()
		Try
			Dim ds As DataSet
			' The adapter is disposed right after Fill; the DataSet keeps the rows, so binding can
			' happen after the Using block.
			Using cmdA As New SqlDataAdapter(comand)
				ds = New DataSet
				cmdA.Fill(ds, "Tabla")
			End Using
			' The grid gets a copy of the table, so it does not share rows with the DataSet built
			' in this call.
			If ambiente = 136 Then
				DGVinfoCAJA.DataSource = (ds.Tables(0).Copy)
			ElseIf ambiente = 144 Then
				DGVinfoBANCO.DataSource = (ds.Tables(0).Copy)
			End If
		Finally
			' Closing in Finally returns the connection even when Fill or the binding throws; the
			' exception itself still reaches the caller.
			Cnx.Close()
		End Try
	End Sub

	''' <summary>
	''' Builds into Qry a query of credit balances per account, joined to account, client, group,
	''' branch, product and credit-type data, filtered by account registration date; Tipo 1 reads
	''' the SRV136 tables, Tipo 2 the SRV144 tables.
	''' </summary>
	Private Sub ConsulQry(Tipo As Integer)
		Select Case Tipo
			Case 1
				' Qry starts fresh here, so earlier text from another builder is discarded.
				Qry = " "
				Qry += " SELECT CTAS.NUMERO_SUCURSAL,"
				Qry += " 	SUC.NOMBRE_SUCURSAL,"
				Qry += " 	SDOS.NUMERO_CUENTA,"
				Qry += " 	NOMBRE_GRUPO,"
				Qry += " 	CTES.NUMERO_CLIENTE NUM_CTE,"
				' This scalar subquery must return at most one row per group client, or SQL Server
				' raises an error for the whole query; when there is no match the name is NULL.
				Qry += " 	(SELECT CONCAT(DTOS.NOMBRE1,' ', DTOS.NOMBRE2,' ', DTOS.APELLIDO_PATERNO,' ', DTOS.APELLIDO_MATERNO) "
				Qry += " 	FROM [CDX_LGCP_CORE_SRV136].[dbo].[CTES_DATOS_BASICOS] DTOS"
				Qry += "   WHERE NUMERO_CLIENTE= CTEGPO.NUMERO_CLIENTE ) NOMBRE_CTE,"
				Qry += " 	DTOS.FECHA_NACIMIENTO_CONSTITUCION Fecha_Nacimiento,"
				Qry += " 	DTOS.RFC RFC,"
				Qry += " 	DTOS.ID_PROMOTOR Id_Promotor,"
				Qry += " 	DTOS.ID_USUARIO_ALTA Usuario,"
				' Unlike CONCAT above, + returns NULL when any name part is NULL under SQL
				' Server's default settings, so a client missing a second name gets a NULL
				' Ejecutivo.
				Qry += " 	DTOS.NOMBRE1 +' '+ DTOS.NOMBRE2 +' '+ DTOS.APELLIDO_PATERNO +' '+ DTOS.APELLIDO_MATERNO Ejecutivo,"
				Qry += " 	PRO.NUMERO_PRODUCTO Num_Producto,"
				Qry += " 	PRO.DESCRIPCION_PRODUCTO  Nom_Producto,"
				Qry += " 	TCRED.DESCRIPCION_TIPO_CREDITO Tipo_credito,"
				Qry += " 	'FIJO CAPITAL' Tipo_Pago,"
				Qry += " 	CTAS.NUMERO_PAGOS,"
				Qry += " 	CTAS.PERIODICIDAD_PAGOS Frecuencia_Pago,"
				' Converts the payment period in days to a label, e.g. 14 gives CATORCENAL; any
				' other value, including NULL, falls to ELSE and reads AL VENCIMIENTO.
				Qry += " 	case "
				Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 7  then 'SEMANAL'"
				Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 14 then 'CATORCENAL'"
				Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 15 then 'QUINCENAL'"
				Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 28 then 'CADA 28 DIAS'"
				Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 30 then 'MENSUAL'"
				Qry += " 		ELSE 'AL VENCIMIENTO'"
				Qry += " 	END PERIODICIDAD_PAGOS,"
				Qry += " 	CTAS.FECHA_APERTURA,"
				Qry += " 	CTAS.FECHA_VENCIMIENTO,"
				Qry += " 	CTAS.MONTO_DISPUESTO,"
				Qry += " 	[SDO_CAPITAL_VIGENTE],"
				Qry += "     [SDO_CAPITAL_VENCIDO],"
				Qry += " 	SDO_CAPITAL_TOTAL SALDO_INSOLUTO_CAPITAL,"
				Qry += " 	[SDO_INTERES_VIGENTE],"
				Qry += "     [SDO_INTERES_VENCIDO],"
				Qry += " 	[SDO_INT_CAPITALIZADO]"
				Qry += "       ,[SDO_COMISIONES]"
				Qry += "       ,[SDO_SEGUROS]"
				Qry += "       ,[SDO_INT_MORA]"
				Qry += "       ,[SDO_TOTAL]"
				Qry += "       ,[SDO_CAP_VIG_CONT]"
				Qry += "       ,[SDO_CAP_VENC_PREV_CONT]"
				Qry += "       ,[SDO_CAP_VENC_EXIG_CONT]"
				Qry += "       ,[SDO_CAP_VENC_NEXIG_CONT]"
				Qry += "       ,[SDO_INT_CAP_CONT]"
				Qry += "       ,[SDO_INT_CAP_NCONT]"
				Qry += "       ,[SDO_INT_VIG_CONT]"
				Qry += "       ,[SDO_INT_VENC_PREV_CONT]"
				Qry += "       ,[SDO_INT_VENC_CONT]"
				Qry += "       ,[SDO_INT_NCONT]"
				Qry += "       ,[SDO_IMPTO_INTERES_CONT]"
				Qry += "       ,[SDO_IMPTO_INTERES_NCONT]"
				Qry += "       ,[SDO_TOTAL_CONT]"
				Qry += "       ,[SDO_TOTAL_NCONT]"
				Qry += "       ,[NUM_PAGOS_VENCIDOS]"
				Qry += "       ,[SDO_PAGOS_VENCIDOS]"
				Qry += "       ,CTAS.STATUS"
				Qry += "       ,CTAS.FECHA_ALTA"
				Qry += "       ,SDOS.ID_USUARIO_ALTA"
				Qry += "   FROM [CDX_LGCP_CORE_SRV136].[dbo].[CRE_SALDOS] SDOS"
				' All joins are LEFT, so every balance row is kept even without a matching account
				' or client; a client in several groups or group-credit relations repeats the
				' balance row once per match.
				Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV136].[dbo].[CRE_CUENTAS] CTAS ON SDOS.NUMERO_CUENTA = CTAS.NUMERO_CUENTA"
				Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV136].[dbo].[CTES_REL_CLIENTE_CUENTA] CTES ON CTES.NUMERO_CUENTA = CTAS.NUMERO_CUENTA"
				Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV136].[dbo].[CTES_REL_CLIENTE_GRUPO] GPO ON CTES.NUMERO_CLIENTE = GPO.NUMERO_CLIENTE"
				Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV136].[dbo].[CTES_DATOS_BASICOS] DTOS ON DTOS.NUMERO_CLIENTE = GPO.NUMERO_CLIENTE"
				Qry += " 	left outer join [CDX_LGCP_CORE_SRV136].[dbo].[GRAL_SUCURSALES] SUC on suc.NUMERO_SUCURSAL = CTAS.NUMERO_SUCURSAL"
				Qry += " 	left outer join  [CDX_LGCP_CORE_SRV136].[dbo].[LOG_SEG_USUARIOS] USR ON USR.ID_USUARIO = SDOS.ID_USUARIO_ALTA"
				Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV136].[dbo].[CRE_PRODUCTOS] PRO ON PRO.NUMERO_PRODUCTO = CTES.NUMERO_PRODUCTO"
				Qry += " 	left outer join [CDX_LGCP_CORE_SRV136].[dbo].[CRE_TIPOS_CREDITO] TCRED ON PRO.NUMERO_TIPO_CREDITO = TCRED.NUMERO_TIPO_CREDITO"
				Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV136].[dbo].[CRE_REL_GRUPO_CREDITO] RELGPO on relgpo.NUMERO_CLIENTE = ctes.NUMERO_CLIENTE"
				Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV136].[dbo].[CTES_GRUPOS] CTEGPO on CTEGPO.NUMERO_GRUPO = RELGPO.NUMERO_CLIENTE_GRUPO"
				' BETWEEN includes both ends and FECHA_ALTA is compared by its date alone, so a
				' FECHA_ALTA of 31/03 10:00 falls inside a range ending 31/03. The '/' in the
				' format is the current culture's date separator.
				Qry += " WHERE CAST(CTAS.FECHA_ALTA AS DATE) between '" & Format(DTPfechai.Value, "yyyy/MM/dd") & "' and '" & Format(DTPfechafin.Value, "yyyy/MM/dd") & "'"

			' Same query as case 1, with every table and the subquery pointed at the SRV144
			' database.
			Case 2
                Qry = " "
                Qry += " SELECT CTAS.NUMERO_SUCURSAL,"
                Qry += " 	SUC.NOMBRE_SUCURSAL,"
                Qry += " 	SDOS.NUMERO_CUENTA,"
                Qry += " 	NOMBRE_GRUPO,"
                Qry += " 	CTES.NUMERO_CLIENTE NUM_CTE,"
                Qry += " 	(SELECT CONCAT(DTOS.NOMBRE1,' ', DTOS.NOMBRE2,' ', DTOS.APELLIDO_PATERNO,' ', DTOS.APELLIDO_MATERNO) "
                Qry += " 	FROM [CDX_LGCP_CORE_SRV144].[dbo].[CTES_DATOS_BASICOS] DTOS"
                Qry += "   WHERE NUMERO_CLIENTE= CTEGPO.NUMERO_CLIENTE ) NOMBRE_CTE,"
                Qry += " 	DTOS.FECHA_NACIMIENTO_CONSTITUCION Fecha_Nacimiento,"
                Qry += " 	DTOS.RFC RFC,"
                Qry += " 	DTOS.ID_PROMOTOR Id_Promotor,"
                Qry += " 	DTOS.ID_USUARIO_ALTA Usuario,"
                Qry += " 	DTOS.NOMBRE1 +' '+ DTOS.NOMBRE2 +' '+ DTOS.APELLIDO_PATERNO +' '+ DTOS.APELLIDO_MATERNO Ejecutivo,"
                Qry += " 	PRO.NUMERO_PRODUCTO Num_Producto,"
                Qry += " 	PRO.DESCRIPCION_PRODUCTO  Nom_Producto,"
                Qry += " 	TCRED.DESCRIPCION_TIPO_CREDITO Tipo_credito,"
                Qry += " 	'FIJO CAPITAL' Tipo_Pago,"
                Qry += " 	CTAS.NUMERO_PAGOS,"
                Qry += " 	CTAS.PERIODICIDAD_PAGOS Frecuencia_Pago,"
                Qry += " 	case "
                Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 7  then 'SEMANAL'"
                Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 14 then 'CATORCENAL'"
                Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 15 then 'QUINCENAL'"
                Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 28 then 'CADA 28 DIAS'"
                Qry += " 		when CTAS.PERIODICIDAD_PAGOS = 30 then 'MENSUAL'"
                Qry += " 		ELSE 'AL VENCIMIENTO'"
                Qry += " 	END PERIODICIDAD_PAGOS,"
                Qry += " 	CTAS.FECHA_APERTURA,"
                Qry += " 	CTAS.FECHA_VENCIMIENTO,"
                Qry += " 	CTAS.MONTO_DISPUESTO,"
                Qry += " 	[SDO_CAPITAL_VIGENTE],"
                Qry += "     [SDO_CAPITAL_VENCIDO],"
                Qry += " 	SDO_CAPITAL_TOTAL SALDO_INSOLUTO_CAPITAL,"
                Qry += " 	[SDO_INTERES_VIGENTE],"
                Qry += "     [SDO_INTERES_VENCIDO],"
                Qry += " 	[SDO_INT_CAPITALIZADO]"
                Qry += "       ,[SDO_COMISIONES]"
                Qry += "       ,[SDO_SEGUROS]"
                Qry += "       ,[SDO_INT_MORA]"
                Qry += "       ,[SDO_TOTAL]"
                Qry += "       ,[SDO_CAP_VIG_CONT]"
                Qry += "       ,[SDO_CAP_VENC_PREV_CONT]"
                Qry += "       ,[SDO_CAP_VENC_EXIG_CONT]"
                Qry += "       ,[SDO_CAP_VENC_NEXIG_CONT]"
                Qry += "       ,[SDO_INT_CAP_CONT]"
                Qry += "       ,[SDO_INT_CAP_NCONT]"
                Qry += "       ,[SDO_INT_VIG_CONT]"
                Qry += "       ,[SDO_INT_VENC_PREV_CONT]"
                Qry += "       ,[SDO_INT_VENC_CONT]"
                Qry += "       ,[SDO_INT_NCONT]"
                Qry += "       ,[SDO_IMPTO_INTERES_CONT]"
                Qry += "       ,[SDO_IMPTO_INTERES_NCONT]"
                Qry += "       ,[SDO_TOTAL_CONT]"
                Qry += "       ,[SDO_TOTAL_NCONT]"
                Qry += "       ,[NUM_PAGOS_VENCIDOS]"
                Qry += "       ,[SDO_PAGOS_VENCIDOS]"
                Qry += "       ,CTAS.STATUS"
                Qry += "       ,CTAS.FECHA_ALTA"
                Qry += "       ,SDOS.ID_USUARIO_ALTA"
                Qry += "   FROM [CDX_LGCP_CORE_SRV144].[dbo].[CRE_SALDOS] SDOS"
                Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV144].[dbo].[CRE_CUENTAS] CTAS ON SDOS.NUMERO_CUENTA = CTAS.NUMERO_CUENTA"
                Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV144].[dbo].[CTES_REL_CLIENTE_CUENTA] CTES ON CTES.NUMERO_CUENTA = CTAS.NUMERO_CUENTA"
                Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV144].[dbo].[CTES_REL_CLIENTE_GRUPO] GPO ON CTES.NUMERO_CLIENTE = GPO.NUMERO_CLIENTE"
                Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV144].[dbo].[CTES_DATOS_BASICOS] DTOS ON DTOS.NUMERO_CLIENTE = GPO.NUMERO_CLIENTE"
                Qry += " 	left outer join [CDX_LGCP_CORE_SRV144].[dbo].[GRAL_SUCURSALES] SUC on suc.NUMERO_SUCURSAL = CTAS.NUMERO_SUCURSAL"
                Qry += " 	left outer join  [CDX_LGCP_CORE_SRV144].[dbo].[LOG_SEG_USUARIOS] USR ON USR.ID_USUARIO = SDOS.ID_USUARIO_ALTA"
                Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV144].[dbo].[CRE_PRODUCTOS] PRO ON PRO.NUMERO_PRODUCTO = CTES.NUMERO_PRODUCTO"
                Qry += " 	left outer join [CDX_LGCP_CORE_SRV144].[dbo].[CRE_TIPOS_CREDITO] TCRED ON PRO.NUMERO_TIPO_CREDITO = TCRED.NUMERO_TIPO_CREDITO"
                Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV144].[dbo].[CRE_REL_GRUPO_CREDITO] RELGPO on relgpo.NUMERO_CLIENTE = ctes.NUMERO_CLIENTE"
                Qry += " 	LEFT OUTER JOIN [CDX_LGCP_CORE_SRV144].[dbo].[CTES_GRUPOS] CTEGPO on CTEGPO.NUMERO_GRUPO = RELGPO.NUMERO_CLIENTE_GRUPO"
                Qry += " WHERE CAST(CTAS.FECHA_ALTA AS DATE) between '" & Format(DTPfechai.Value, "yyyy/MM/dd") & "' and '" & Format(DTPfechafin.Value, "yyyy/MM/dd") & "'"
        End Select

    End Sub
	''' <summary>
	''' Builds into Qry a product sheet with one row per product, with code columns turned into
	''' readable text through subqueries and CASE expressions; it writes Qry, not QryPT.
	''' </summary>
	Private Sub ConsulQryPT(Tipo As Integer)
		Select Case Tipo
			Case 1
				Qry = " "
				Qry += " SELECT "
				' Fixed currency label, the same text on every product row.
				Qry += " 	'Moneda Nacional / Peso Mexicano' MONEDA,"
				Qry += "       [NUMERO_PRODUCTO]"
				Qry += "       ,[DESCRIPCION_PRODUCTO],"
				' Unqualified NUMERO_TIPO_CREDITO resolves to the outer product row because the
				' lookup table does not have that column under this name, so each product gets its
				' own type description.
				Qry += " 	  (SELECT DESCRIPCION_TIPO_CREDITO FROM [CDX_LGCP_CORE_SRV144].[dbo].[BC_TIPO_CREDITO]"
				Qry += " 		WHERE  TIPO_CREDITO = NUMERO_TIPO_CREDITO ) TIPO_CREDITO,"
				Qry += "       [PLAZO_MINIMO]"
				Qry += "       ,[PLAZO_MAXIMO]"
				Qry += "       ,[MONTO_MINIMO]"
				Qry += "       ,[MONTO_MAXIMO],"
				' This CASE has no ELSE, so any TIPO_INTERES other than S or SF comes back as
				' NULL; TIPO_TASA below works the same way for codes other than E, F and V.
				Qry += " 	  case when TIPO_INTERES ='S' then 'INTERÉS SIMPLE'"
				Qry += " 			when TIPO_INTERES = 'SF' THEN 'INTERES SIMPLE (REDONDEO FIRA)'"
				Qry += " 	END TIPO_INTERES"
				Qry += "       ,[ANIO_BASE]"
				Qry += "       ,[MES_BASE],"
				Qry += "       (SELECT DESCRIPCION_INT_ORD_BASE FROM [CDX_LGCP_CORE_SRV144].[dbo].[CRE_INT_ORD_BASE] WHERE F.INT_ORD_BASE = INT_ORD_BASE) INT_ORDINARIO,"
				Qry += " 	  CASE WHEN IO_TIPO_TASA = 'E' THEN 'ESCALERA'"
				Qry += " 		WHEN IO_TIPO_TASA = 'F' THEN 'FIJA'"
				Qry += " 		WHEN IO_TIPO_TASA = 'V' THEN 'VARIABLE'"
				Qry += " 	END TIPO_TASA,"
				' Rounds to two decimals in the column's own type, e.g. 12.3456 becomes 12.3500.
				Qry += "      ROUND (IO_TASA_FIJA, 2) TASA_FIJA, "
				Qry += "       [IO_TASA_MINIMA],"
				Qry += "       [IO_TASA_MAXIMA],"
				Qry += " 	  (SELECT DESCRIPCION_INT_MORA_BASE FROM [CDX_LGCP_CORE_SRV144].[dbo].[CRE_INT_MORA_BASE] WHERE INT_MORA_BASE = F.INT_MORA_BASE) INT_MORA,"
				Qry += "       (SELECT DESCRIPCION_TIPO_PAGO FROM [CDX_LGCP_CORE_SRV144].[dbo].[CRE_TIPO_PAGO] WHERE TIPO_PAGO = F.TIPO_PAGO) TIPO_PAGO,"
				Qry += "       (SELECT DESCRIPCION_PERIODICIDAD FROM [CDX_LGCP_CORE_SRV144].[dbo].[GRAL_PERIODICIDAD] WHERE CLAVE_PERIODICIDAD = F.PERIODICIDAD_PAGOS) PERIODO_PAGOS,"
				Qry += "       (SELECT DESCRIPCION_CALCULO_INT_INHABIL FROM [CDX_LGCP_CORE_SRV144].[dbo].[FACT_CALCULO_INT_INHABIL] WHERE CALCULO_INT_INHABIL= F.[CALCULO_INT_INHABIL])INT_INHABIL,"
				Qry += "       (SELECT DESCRIPCION_PAGO_INHABIL FROM [CDX_LGCP_CORE_SRV144].[dbo].[DEPV_PAGO_INHABIL] WHERE PAGO_INHABIL = F.VENCIMIENTO_INHABIL) VENCIMIENTO_INHABIL,"
				Qry += "       [DIAS_TRASP_CVENCIDA_AMORT]   "
				' The product rows come from the SRV136 database while the lookup subqueries above
				' read SRV144, so each code is described by the SRV144 catalogs.
				Qry += "   FROM [CDX_LGCP_CORE_SRV136].[dbo].[CRE_PRODUCTOS] AS F"
			Case 2
                Qry = " "
                Qry += " SELECT "
                Qry += " 	'Moneda Nacional / Peso Mexicano' MONEDA,"
                Qry += "       [NUMERO_PRODUCTO]"
                Qry += "       ,[DESCRIPCION_PRODUCTO],"
                Qry += " 	  (SELECT DESCRIPCION_TIPO_CREDITO FROM [CDX_LGCP_CORE_SRV144].[dbo].[BC_TIPO_CREDITO]"
                Qry += " 		WHERE  TIPO_CREDITO = NUMERO_TIPO_CREDITO ) TIPO_CREDITO,"
                Qry += "       [PLAZO_MINIMO]"
                Qry += "       ,[PLAZO_MAXIMO]"
                Qry += "       ,[MONTO_MINIMO]"
                Qry += "       ,[MONTO_MAXIMO],"
                Qry += " 	  case when TIPO_INTERES ='S' then 'INTERÉS SIMPLE'"
                Qry += " 			when TIPO_INTERES = 'SF' THEN 'INTERES SIMPLE (REDONDEO FIRA)'"
                Qry += " 	END TIPO_INTERES"
                Qry += "       ,[ANIO_BASE]"
                Qry += "       ,[MES_BASE],"
                Qry += "       (SELECT DESCRIPCION_INT_ORD_BASE FROM [CDX_LGCP_CORE_SRV144].[dbo].[CRE_INT_ORD_BASE] WHERE F.INT_ORD_BASE = INT_ORD_BASE) INT_ORDINARIO,"
                Qry += " 	  CASE WHEN IO_TIPO_TASA = 'E' THEN 'ESCALERA'"
                Qry += " 		WHEN IO_TIPO_TASA = 'F' THEN 'FIJA'"
                Qry += " 		WHEN IO_TIPO_TASA = 'V' THEN 'VARIABLE'"
                Qry += " 	END TIPO_TASA,"
                Qry += "      ROUND (IO_TASA_FIJA, 2) TASA_FIJA, "
                Qry += "       [IO_TASA_MINIMA],"
                Qry += "       [IO_TASA_MAXIMA],"
                Qry += " 	  (SELECT DESCRIPCION_INT_MORA_BASE FROM [CDX_LGCP_CORE_SRV144].[dbo].[CRE_INT_MORA_BASE] WHERE INT_MORA_BASE = F.INT_MORA_BASE) INT_MORA,"
                Qry += "       (SELECT DESCRIPCION_TIPO_PAGO FROM [CDX_LGCP_CORE_SRV144].[dbo].[CRE_TIPO_PAGO] WHERE TIPO_PAGO = F.TIPO_PAGO) TIPO_PAGO,"
                Qry += "       (SELECT DESCRIPCION_PERIODICIDAD FROM [CDX_LGCP_CORE_SRV144].[dbo].[GRAL_PERIODICIDAD] WHERE CLAVE_PERIODICIDAD = F.PERIODICIDAD_PAGOS) PERIODO_PAGOS,"
                Qry += "       (SELECT DESCRIPCION_CALCULO_INT_INHABIL FROM [CDX_LGCP_CORE_SRV144].[dbo].[FACT_CALCULO_INT_INHABIL] WHERE CALCULO_INT_INHABIL= F.[CALCULO_INT_INHABIL])INT_INHABIL,"
                Qry += "       (SELECT DESCRIPCION_PAGO_INHABIL FROM [CDX_LGCP_CORE_SRV144].[dbo].[DEPV_PAGO_INHABIL] WHERE PAGO_INHABIL = F.VENCIMIENTO_INHABIL) VENCIMIENTO_INHABIL,"
                Qry += "       [DIAS_TRASP_CVENCIDA_AMORT]   "
                ' Here both the products and the lookups come from SRV144.
                Qry += "   FROM [CDX_LGCP_CORE_SRV144].[dbo].[CRE_PRODUCTOS] AS F"

        End Select
    End Sub
	''' <summary>
	''' Builds into Qry the 20 rows with the highest capital plus interest balance among open,
	''' disbursed credit accounts, taking only the titular relation of each account; Tipo 1 targets
	''' SRV136 and Tipo 2 SRV144.
	''' </summary>
	Private Sub ConsulQryTop(Tipo As Integer)
        Select Case Tipo
            Case 1
				Qry = " "
				' TOP counts result rows, and rows are grouped per client and account, so a client
				' with several large accounts can take several of the 20 places.
				Qry += " SELECT TOP (20) VSC.NUMERO_CLIENTE,"
				Qry += " 	VSC.IND_TIPO_PERSONA, "
				Qry += " 	dbo.OBTIENE_NOMBRE_CLIENTE(VSC.NUMERO_INSTITUCION, VSC.NUMERO_CLIENTE) AS NOMBRE_CLIENTE, "
				Qry += " 	SUM(CS.SDO_CAPITAL_TOTAL) AS SALDO_CAPITAL, "
				Qry += " 	SUM(CS.SDO_INTERES_TOTAL) AS SALDO_INTERES, "
				Qry += " 	SUM(CS.SDO_CAPITAL_TOTAL) + SUM(CS.SDO_INTERES_TOTAL) AS SALDO_TOTAL, "
				' The accounting capital balance is negated for display, e.g. a summed
				' SALDO_ACTUAL of -500 shows as 500; with no matching ledger row it shows 0.
				Qry += " 	- 1 * ISNULL(CSC.SALDO_CAPITAL_CONTABLE, 0) AS CAPITAL_CONTABLE, "
				Qry += " 	ISNULL(SUM(VSC.SDO_TOTAL), 0) AS SDO_TOTAL,"
				Qry += " 	vsc.NUMERO_CUENTA, vsc.NUMERO_GRUPO, vsc.NUMERO_PRODUCTO, vsc.DESCRIPCION_PRODUCTO,"
				Qry += " 	vsc.NOMBRE_SUCURSAL, vsc.NUMERO_CLIENTE, vsc.NUMERO_TIPO_PERSONA, vsc.IND_TIPO_PERSONA,"
				Qry += " 	vsc.NUMERO_TIPO_REL_CLI, vsc.ID_PROMOTOR, vsc.FECHA_APERTURA, vsc.FECHA_VENCIMIENTO "
				Qry += " FROM       [CDX_LGCP_CORE_SRV136].[dbo].V_SISTEMAS_CUENTAS AS VSC "
				' Inner joins drop closed accounts (FECHA_CIERRE set), accounts with nothing
				' disbursed, and non-titular relations before any summing.
				Qry += " INNER JOIN [CDX_LGCP_CORE_SRV136].[dbo].CRE_CUENTAS AS CC ON VSC.NUMERO_INSTITUCION = CC.NUMERO_INSTITUCION AND VSC.NUMERO_CUENTA = CC.NUMERO_CUENTA "
				Qry += " 			AND CC.FECHA_CIERRE IS NULL AND CC.MONTO_DISPUESTO > 0 "
				Qry += " INNER JOIN [CDX_LGCP_CORE_SRV136].[dbo].GRAL_TIPOS_REL_CLI AS G ON VSC.NUMERO_INSTITUCION = G.NUMERO_INSTITUCION "
				Qry += " 			AND VSC.NUMERO_TIPO_REL_CLI = G.NUMERO_TIPO_REL_CLI AND G.DESCRIPCION_CORTA_TIPO_REL_CLI = 'TITULAR' "
				Qry += " INNER JOIN [CDX_LGCP_CORE_SRV136].[dbo].CRE_SALDOS AS CS ON CC.NUMERO_INSTITUCION = CS.NUMERO_INSTITUCION AND CC.NUMERO_CUENTA = CS.NUMERO_CUENTA "
				Qry += " INNER JOIN [CDX_LGCP_CORE_SRV136].[dbo].CONT_PARAM_GENERALES AS CPG ON VSC.NUMERO_INSTITUCION = CPG.NUMERO_INSTITUCION "
				' Ledger balances are pre-summed per institution and account, then matched only to
				' the institution's capital account from CONT_PARAM_GENERALES, so every row of an
				' institution carries the same capital figure.
				Qry += " LEFT OUTER JOIN (SELECT NUMERO_INSTITUCION, NUMERO_CUENTA, SUM(SALDO_ACTUAL) AS SALDO_CAPITAL_CONTABLE "
				Qry += "                   FROM [CDX_LGCP_CORE_SRV136].[dbo].CONT_SDOS_CUENTAS "
				Qry += "                   GROUP BY NUMERO_INSTITUCION, NUMERO_CUENTA) AS CSC ON CPG.NUMERO_INSTITUCION = CSC.NUMERO_INSTITUCION "
				Qry += " 					AND CPG.CUENTA_CAPITAL_CONTABLE = CSC.NUMERO_CUENTA "
				Qry += " WHERE (VSC.CLAVE_SISTEMA = 'CREDITO') AND (VSC.STATUS = 1) "
				' CSC.SALDO_CAPITAL_CONTABLE is in the GROUP BY so it can be selected without
				' aggregation; repeated vsc columns add nothing to the grouping.
				Qry += " GROUP BY VSC.NUMERO_INSTITUCION, VSC.NUMERO_CLIENTE, VSC.IND_TIPO_PERSONA, CSC.SALDO_CAPITAL_CONTABLE,vsc.NUMERO_CUENTA, "
				Qry += " 		 vsc.NUMERO_GRUPO, vsc.NUMERO_PRODUCTO, vsc.DESCRIPCION_PRODUCTO, vsc.NOMBRE_SUCURSAL, vsc.NUMERO_CLIENTE, "
				Qry += " 		 vsc.NUMERO_TIPO_PERSONA, vsc.IND_TIPO_PERSONA, vsc.NUMERO_TIPO_REL_CLI, vsc.ID_PROMOTOR, vsc.FECHA_APERTURA, "
				Qry += " 		 vsc.FECHA_VENCIMIENTO "
				' Ordering uses the SALDO_TOTAL alias, e.g. capital 1000 plus interest 50 ranks as
				' 1050.
				Qry += " ORDER BY SALDO_TOTAL DESC "

            Case 2
                Qry = " "
                Qry += " SELECT TOP (20) VSC.NUMERO_CLIENTE,"
                Qry += " 	VSC.IND_TIPO_PERSONA, "
                Qry += " 	dbo.OBTIENE_NOMBRE_CLIENTE(VSC.NUMERO_INSTITUCION, VSC.NUMERO_CLIENTE) AS NOMBRE_CLIENTE, "
                Qry += " 	SUM(CS.SDO_CAPITAL_TOTAL) AS SALDO_CAPITAL, "
                Qry += " 	SUM(CS.SDO_INTERES_TOTAL) AS SALDO_INTERES, "
                Qry += " 	SUM(CS.SDO_CAPITAL_TOTAL) + SUM(CS.SDO_INTERES_TOTAL) AS SALDO_TOTAL, "
                Qry += " 	- 1 * ISNULL(CSC.SALDO_CAPITAL_CONTABLE, 0) AS CAPITAL_CONTABLE, "
                Qry += " 	ISNULL(SUM(VSC.SDO_TOTAL), 0) AS SDO_TOTAL,"
                Qry += " 	vsc.NUMERO_CUENTA, vsc.NUMERO_GRUPO, vsc.NUMERO_PRODUCTO, vsc.DESCRIPCION_PRODUCTO,"
                Qry += " 	vsc.NOMBRE_SUCURSAL, vsc.NUMERO_CLIENTE, vsc.NUMERO_TIPO_PERSONA, vsc.IND_TIPO_PERSONA,"
                Qry += " 	vsc.NUMERO_TIPO_REL_CLI, vsc.ID_PROMOTOR, vsc.FECHA_APERTURA, vsc.FECHA_VENCIMIENTO "
                Qry += " FROM       [CDX_LGCP_CORE_SRV144].[dbo].V_SISTEMAS_CUENTAS AS VSC "
                Qry += " INNER JOIN [CDX_LGCP_CORE_SRV144].[dbo].CRE_CUENTAS AS CC ON VSC.NUMERO_INSTITUCION = CC.NUMERO_INSTITUCION AND VSC.NUMERO_CUENTA = CC.NUMERO_CUENTA "
                Qry += " 			AND CC.FECHA_CIERRE IS NULL AND CC.MONTO_DISPUESTO > 0 "
                Qry += " INNER JOIN [CDX_LGCP_CORE_SRV144].[dbo].GRAL_TIPOS_REL_CLI AS G ON VSC.NUMERO_INSTITUCION = G.NUMERO_INSTITUCION "
                Qry += " 			AND VSC.NUMERO_TIPO_REL_CLI = G.NUMERO_TIPO_REL_CLI AND G.DESCRIPCION_CORTA_TIPO_REL_CLI = 'TITULAR' "
                Qry += " INNER JOIN [CDX_LGCP_CORE_SRV144].[dbo].CRE_SALDOS AS CS ON CC.NUMERO_INSTITUCION = CS.NUMERO_INSTITUCION AND CC.NUMERO_CUENTA = CS.NUMERO_CUENTA "
                Qry += " INNER JOIN [CDX_LGCP_CORE_SRV144].[dbo].CONT_PARAM_GENERALES AS CPG ON VSC.NUMERO_INSTITUCION = CPG.NUMERO_INSTITUCION "
                Qry += " LEFT OUTER JOIN (SELECT NUMERO_INSTITUCION, NUMERO_CUENTA, SUM(SALDO_ACTUAL) AS SALDO_CAPITAL_CONTABLE "
                Qry += "                   FROM [CDX_LGCP_CORE_SRV144].[dbo].CONT_SDOS_CUENTAS "
                Qry += "                   GROUP BY NUMERO_INSTITUCION, NUMERO_CUENTA) AS CSC ON CPG.NUMERO_INSTITUCION = CSC.NUMERO_INSTITUCION "
                Qry += " 					AND CPG.CUENTA_CAPITAL_CONTABLE = CSC.NUMERO_CUENTA "
                Qry += " WHERE (VSC.CLAVE_SISTEMA = 'CREDITO') AND (VSC.STATUS = 1) "
                Qry += " GROUP BY VSC.NUMERO_INSTITUCION, VSC.NUMERO_CLIENTE, VSC.IND_TIPO_PERSONA, CSC.SALDO_CAPITAL_CONTABLE,vsc.NUMERO_CUENTA, "
                Qry += " 		 vsc.NUMERO_GRUPO, vsc.NUMERO_PRODUCTO, vsc.DESCRIPCION_PRODUCTO, vsc.NOMBRE_SUCURSAL, vsc.NUMERO_CLIENTE, "
                Qry += " 		 vsc.NUMERO_TIPO_PERSONA, vsc.IND_TIPO_PERSONA, vsc.NUMERO_TIPO_REL_CLI, vsc.ID_PROMOTOR, vsc.FECHA_APERTURA, "
                Qry += " 		 vsc.FECHA_VENCIMIENTO "
                Qry += " ORDER BY SALDO_TOTAL DESC "


        End Select

    End Sub
	''' <summary>
	''' Reports that have a date column go through the filtered branch; all others load every
	''' returned row unfiltered.
	''' </summary>
	Private Sub BtnBuscar_Click(sender As Object, e As EventArgs) Handles BtnBuscar.Click
		If MuestroFiltro = True Then
			Consultar(1)
		Else
			Consultar(2)
		End If

	End Sub
	''' <summary>
	''' Builds into Qry the monthly placement view joined to client data and addresses, filtered by
	''' account opening date; Tipo 1 targets SRV136, Tipo 2 SRV144.
	''' </summary>
	Private Sub ConsulQryColMes(Tipo As Integer)
		Select Case Tipo
			Case 1
				Qry = " "
				Qry += " SELECT NUMERO_CUENTA,"
				Qry += "     A.NUMERO_CLIENTE,"
				Qry += "     A.DESCRIPCION_ESTADO,"
				Qry += "     A.NUMERO_MUNICIPIO,"
				Qry += "     A.DESCRIPCION_MUNICIPIO,"
				' The 'MMMM' format gives the full month name in the session language, while the
				' other dates are turned into dd/MM/yyyy text, so those columns sort as text.
				Qry += " 	FORMAT(FECHA_APERTURA,'MMMM')APERTURA, FORMAT(FECHA_APERTURA,'dd/MM/yyyy') FAPERTURA,"
				Qry += "     [NUMERO_PRODUCTO],"
				Qry += "     [DESCRIPCION_PRODUCTO],"
				Qry += "     A.NUMERO_SUCURSAL,"
				Qry += "     A.NOMBRE_SUCURSAL,"
				Qry += "     [MONTO_DISPUESTO],"
				Qry += " 	FORMAT(FECHA_CIERRE_MENSUAL,'dd/MM/yyyy') CIERRE_MENSUAL,"
				Qry += "     [SDO_CAPITAL_TOTAL_MENSUAL],"
				Qry += "     [INT_DEVENGADO_MES],"
				Qry += "     [SDO_CAPITAL_TOTAL],"
				Qry += "     [SDO_INTERES_TOTAL],"
				Qry += " 	B.NUMERO_PROSPECTO,"
				Qry += " 	B.DESCRIPCION_TIPO_PERSONA,"
				Qry += " 	B.DESCRIPCION_TIPO_PERSONA,"
				Qry += " 	B.DESCRIPCION_SECTOR_ECONOMICO,"
				Qry += "     B.DESCRIPCION_NACIONALIDAD,"
				Qry += "     B.DESCRIPCION_TITULO,"
				Qry += " 	CONCAT(B.NOMBRE1,' ', B.NOMBRE2,' ',B.APELLIDO_PATERNO,' ',B.APELLIDO_MATERNO)CLIENTE,"
				Qry += " 	B.CURP,"
				Qry += "     B.RFC,"
				Qry += "     B.ID_PROMOTOR,"
				Qry += " 	CONCAT(B.NOMBRE_PILA_PROMOTOR,' ', B.SEGUNDO_NOMBRE_PROMOTOR,' ', B.APELLIDO_PATERNO_PROMOTOR,' ',B.APELLIDO_MATERNO_PROMOTOR) PROMOTOR,"
				Qry += "     B.NUMERO_SUCURSAL,"
				Qry += "     B.NOMBRE_SUCURSAL,"
				Qry += "     B.NUMERO_GRUPO,"
				Qry += "     B.NOMBRE_GRUPO,"
				Qry += "     B.FECHA_ALTA,"
				Qry += "     B.ID_USUARIO_ALTA,"
				Qry += "     CONCAT(B.NOMBRE_PILA_ALTA,' ',B.SEGUNDO_NOMBRE_ALTA,' ',B.APELLIDO_PATERNO_ALTA,' ',B.APELLIDO_MATERNO_ALTA) PROMOTOR_ALTA,"
				Qry += " 	FORMAT(B.FECHA_ALTA_CLIENTE,'dd/MM/yyyy') ALTA_CLIENTE,"
				Qry += " 	C.DESCRIPCION_TIPO_DOMICILIO,"
				Qry += "     C.CALLE,"
				Qry += "     C.NO_EXTERIOR,"
				Qry += "     C.NO_INTERIOR,"
				Qry += "     C.ENTRE_CALLE1,"
				Qry += "     C.ENTRE_CALLE2,"
				Qry += "     C.REFERENCIA_DOMICILIO,"
				Qry += "     C.CODIGO_POSTAL,"
				Qry += "     C.NUMERO_ASENTAMIENTO,"
				Qry += "     C.DESCRIPCION_ASENTAMIENTO,"
				Qry += "     C.NUMERO_TIPO_ASENTAMIENTO,"
				Qry += "     C.DESCRIPCION_MUNICIPIO,"
				Qry += "     C.DESCRIPCION_ESTADO"
				Qry += "   FROM [CDX_LGCP_CORE_SRV136].[dbo].[V_COLOCACION_MENSUAL] AS A "
				' Both joins are INNER: a placement row whose client has no basic data or no
				' address is dropped, and a client with two addresses returns each placement
				' twice.
				Qry += "   INNER JOIN  [CDX_LGCP_CORE_SRV136].[dbo].[V_CTES_DATOS_BASICOS] AS B ON A.NUMERO_CLIENTE = B.NUMERO_CLIENTE "
				Qry += "   INNER JOIN [CDX_LGCP_CORE_SRV136].[dbo].[V_CTES_DOMICILIOS] AS C ON B.NUMERO_CLIENTE = C.NUMERO_CLIENTE"
				' As in ConsulQry, the opening is compared by its date alone, so openings later
				' on the end day fall inside.
				Qry += "   WHERE CAST(A.FECHA_APERTURA AS DATE) between '" & Format(DTPfechai.Value, "yyyy/MM/dd") & "' and '" & Format(DTPfechafin.Value, "yyyy/MM/dd") & "'"
			' Same query as case 1 against the SRV144 views.
			Case 2
                Qry = " "
                Qry += " SELECT NUMERO_CUENTA,"
                Qry += "     A.NUMERO_CLIENTE,"
                Qry += "     A.DESCRIPCION_ESTADO,"
                Qry += "     A.NUMERO_MUNICIPIO,"
                Qry += "     A.DESCRIPCION_MUNICIPIO,"
                Qry += " 	FORMAT(FECHA_APERTURA,'MMMM')APERTURA, FORMAT(FECHA_APERTURA,'dd/MM/yyyy') FAPERTURA,"
                Qry += "     [NUMERO_PRODUCTO],"
                Qry += "     [DESCRIPCION_PRODUCTO],"
                Qry += "     A.NUMERO_SUCURSAL,"
                Qry += "     A.NOMBRE_SUCURSAL,"
                Qry += "     [MONTO_DISPUESTO],"
                Qry += " 	FORMAT(FECHA_CIERRE_MENSUAL,'dd/MM/yyyy') CIERRE_MENSUAL,"
                Qry += "     [SDO_CAPITAL_TOTAL_MENSUAL],"
                Qry += "     [INT_DEVENGADO_MES],"
                Qry += "     [SDO_CAPITAL_TOTAL],"
                Qry += "     [SDO_INTERES_TOTAL],"
                Qry += " 	B.NUMERO_PROSPECTO,"
                Qry += " 	B.DESCRIPCION_TIPO_PERSONA,"
                Qry += " 	B.DESCRIPCION_TIPO_PERSONA,"
                Qry += " 	B.DESCRIPCION_SECTOR_ECONOMICO,"
                Qry += "     B.DESCRIPCION_NACIONALIDAD,"
                Qry += "     B.DESCRIPCION_TITULO,"
                Qry += " 	CONCAT(B.NOMBRE1,' ', B.NOMBRE2,' ',B.APELLIDO_PATERNO,' ',B.APELLIDO_MATERNO)CLIENTE,"
                Qry += " 	B.CURP,"
                Qry += "     B.RFC,"
                Qry += "     B.ID_PROMOTOR,"
                Qry += " 	CONCAT(B.NOMBRE_PILA_PROMOTOR,' ', B.SEGUNDO_NOMBRE_PROMOTOR,' ', B.APELLIDO_PATERNO_PROMOTOR,' ',B.APELLIDO_MATERNO_PROMOTOR) PROMOTOR,"
                Qry += "     B.NUMERO_SUCURSAL,"
                Qry += "     B.NOMBRE_SUCURSAL,"
                Qry += "     B.NUMERO_GRUPO,"
                Qry += "     B.NOMBRE_GRUPO,"
                Qry += "     B.FECHA_ALTA,"
                Qry += "     B.ID_USUARIO_ALTA,"
                Qry += "     CONCAT(B.NOMBRE_PILA_ALTA,' ',B.SEGUNDO_NOMBRE_ALTA,' ',B.APELLIDO_PATERNO_ALTA,' ',B.APELLIDO_MATERNO_ALTA) PROMOTOR_ALTA,"
                Qry += " 	FORMAT(B.FECHA_ALTA_CLIENTE,'dd/MM/yyyy') ALTA_CLIENTE,"
                Qry += " 	C.DESCRIPCION_TIPO_DOMICILIO,"
                Qry += "     C.CALLE,"
                Qry += "     C.NO_EXTERIOR,"
                Qry += "     C.NO_INTERIOR,"
                Qry += "     C.ENTRE_CALLE1,"
                Qry += "     C.ENTRE_CALLE2,"
                Qry += "     C.REFERENCIA_DOMICILIO,"
                Qry += "     C.CODIGO_POSTAL,"
                Qry += "     C.NUMERO_ASENTAMIENTO,"
                Qry += "     C.DESCRIPCION_ASENTAMIENTO,"
                Qry += "     C.NUMERO_TIPO_ASENTAMIENTO,"
                Qry += "     C.DESCRIPCION_MUNICIPIO,"
                Qry += "     C.DESCRIPCION_ESTADO"
                Qry += "   FROM [CDX_LGCP_CORE_SRV144].[dbo].[V_COLOCACION_MENSUAL] AS A "
                Qry += "   INNER JOIN  [CDX_LGCP_CORE_SRV144].[dbo].[V_CTES_DATOS_BASICOS] AS B ON A.NUMERO_CLIENTE = B.NUMERO_CLIENTE "
                Qry += "   INNER JOIN [CDX_LGCP_CORE_SRV144].[dbo].[V_CTES_DOMICILIOS] AS C ON B.NUMERO_CLIENTE = C.NUMERO_CLIENTE"
                Qry += "   WHERE CAST(A.FECHA_APERTURA AS DATE) between '" & Format(DTPfechai.Value, "yyyy/MM/dd") & "' and '" & Format(DTPfechafin.Value, "yyyy/MM/dd") & "'"
        End Select
    End Sub

	''' <summary>
	''' Loads report NomRep from the report service as XML and splits its first table into CAJA and
	''' BANCO tables by the text in column 0. Tipo 1 asks for up to 10000 rows, turns column
	''' NumColumna into Date and keeps only rows in the picked date range; Tipo 2 asks for up to
	''' 100000 rows and binds them unchanged.
	''' </summary>
	Private Sub Consultar(Tipo As Integer)
		Try
			Select Case Tipo
				Case 1
					' NomRep goes into the query string as is; the num parameter sets the row
					' limit requested from the service.
					Dim url As String = "http://reportes.example/AB/result.php?nf=" & NomRep & "&num=10000&format=xml" ' esto me va a retornar resultados en XML
					Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
					Dim response As WebResponse = request.GetResponse
					Dim dataTableCAJA As DataTable
					Dim dataTableBANCO As DataTable
					Dim datastream As Stream
					Dim ds As New DataSet
					datastream = response.GetResponseStream
					' With DTD processing prohibited, a response that has a DTD throws, and the
					' Catch below shows the message; no external resources are resolved during the
					' read.
					ds.ReadXml(XmlReader.Create(datastream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
					' ReadXml has already loaded the whole response into the DataSet, so the
					' response can be closed before the rows are processed.
					response.Close()
					' Clone copies only the schema, so the column type can still be changed below;
					' a DataColumn's type can only change while its table holds no rows.
					dataTableCAJA = ds.Tables(0).Clone
					dataTableCAJA.Clear()
					dataTableBANCO = ds.Tables(0).Clone
					dataTableBANCO.Clear()
					'Convirtiendo las columnas que contienen fechas a DataTime
					dataTableCAJA.Columns.Item(NumColumna).DataType = GetType(Date)
					dataTableBANCO.Columns.Item(NumColumna).DataType = GetType(Date)
					' If the XML yields no table, Tables(0) throws above and the message box is
					' shown; grids keep their previous data in that case.
					For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
						Dim Row As DataRow
						' Only the exact text CAJA in the first column goes to the CAJA table;
						' every other value, including other spellings, lands in BANCO.
						If ds.Tables(0).Rows(i).Item(0) = "CAJA" Then
							Row = dataTableCAJA.NewRow
							For j As Integer = 0 To dataTableCAJA.Columns.Count - 1
								' Every other column is copied as read; only the date column is
								' converted.
								If Not j = NumColumna Then
									Row.Item(j) = ds.Tables(0).Rows(i).Item(j)
								Else
									' CDate parses the text with the current culture; any value
									' that is not a valid date throws and ends the whole search.
									Row.Item(j) = CDate(ds.Tables(0).Rows(i).Item(j))
								End If
							Next
							dataTableCAJA.Rows.Add(Row)
						Else
							Row = dataTableBANCO.NewRow
							For j As Integer = 0 To dataTableBANCO.Columns.Count - 1
								If Not j = NumColumna Then
									Row.Item(j) = ds.Tables(0).Rows(i).Item(j)
								Else
									Row.Item(j) = CDate(ds.Tables(0).Rows(i).Item(j))
								End If
							Next
							dataTableBANCO.Rows.Add(Row)
						End If
					Next
					Dim Rows() As DataRow
					' The bounds are built with "dd MMM yyyy" in the invariant culture, the only
					' one the expression parser reads, and carry no time. The start is inclusive
					' and the end is the midnight after the end day, so that whole day is kept.
					' NomColumna is inserted unbracketed and must be a plain column name.
					Rows = dataTableCAJA.Select(String.Format("#{0}#<=" & NomColumna & " AND #{1}#>" & NomColumna, DTPfechai.Value.ToString("dd MMM yyyy", CultureInfo.InvariantCulture), DTPfechafin.Value.AddDays(1).ToString("dd MMM yyyy", CultureInfo.InvariantCulture)))
					' Selected rows still belong to the source table, so they are imported into an
					' empty clone to get a table of their own.
					Dim tempDT As DataTable = dataTableCAJA.Clone
					tempDT.Clear()
					For Each Row As DataRow In Rows
						tempDT.ImportRow(Row)
					Next
					' Binding a copy gives the grid its own table.
					DGVinfoCAJA.DataSource = tempDT.Copy
					'
					Rows = dataTableBANCO.Select(String.Format("#{0}#<=" & NomColumna & " AND #{1}#>" & NomColumna, DTPfechai.Value.ToString("dd MMM yyyy", CultureInfo.InvariantCulture), DTPfechafin.Value.AddDays(1).ToString("dd MMM yyyy", CultureInfo.InvariantCulture)))
					tempDT = dataTableBANCO.Clone
					tempDT.Clear()
					For Each Row As DataRow In Rows
						tempDT.ImportRow(Row)
					Next
					DGVinfoBANCO.DataSource = tempDT.Copy
				' Here the column types stay as the XML read gave them, and NumColumna and
				' NomColumna are not used.
				Case 2
					' The same URL as case 1 with a higher row limit.
					Dim url As String = "http://reportes.example/AB/result.php?nf=" & NomRep & "&num=100000&format=xml" ' esto me va a retornar resultados en XML
					Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
					Dim response As WebResponse = request.GetResponse
					Dim dataTableCAJA As DataTable
					Dim dataTableBANCO As DataTable
					Dim datastream As Stream
					Dim ds As New DataSet
					datastream = response.GetResponseStream
					ds.ReadXml(XmlReader.Create(datastream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
					response.Close()
					dataTableCAJA = ds.Tables(0).Clone
					dataTableCAJA.Clear()
					dataTableBANCO = ds.Tables(0).Clone
					dataTableBANCO.Clear()
					' Same CAJA/BANCO split as case 1, without date conversion.
					For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
						Dim Row As DataRow
						If ds.Tables(0).Rows(i).Item(0) = "CAJA" Then
							Row = dataTableCAJA.NewRow
							For j As Integer = 0 To dataTableCAJA.Columns.Count - 1
								Row.Item(j) = ds.Tables(0).Rows(i).Item(j)
							Next
							dataTableCAJA.Rows.Add(Row)
						Else
							Row = dataTableBANCO.NewRow
							For j As Integer = 0 To dataTableBANCO.Columns.Count - 1
								Row.Item(j) = ds.Tables(0).Rows(i).Item(j)
							Next
							dataTableBANCO.Rows.Add(Row)
						End If
					Next
					' Both grids are replaced together; a report with no CAJA rows leaves an empty
					' CAJA grid with the full column set.
					DGVinfoCAJA.DataSource = dataTableCAJA.Copy
					DGVinfoBANCO.DataSource = dataTableBANCO.Copy
			End Select

		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		End Try
	End Sub
	''' <summary>
	''' Maps the title label text to the report settings. For example, "Reporte Colocación Mensual"
	''' gives report COMERCIAL_COLOCACIONPORMES filtered on CIERRE_MENSUAL at index 13. A title that
	''' matches no case changes none of the fields and, on first load, leaves MuestroFiltro False,
	''' which hides the date pickers.
	''' </summary>
	Private Sub ObtenNombreRep()
		Try
            ' Titles must match exactly, including case and accents.
            Select Case LblTitulo.Text
                Case "Reporte de Cartera"
                    NomRep = "CREDITO_CARTERA"
                    NomColumna = "APERTURA"
                    ' This index must point at the APERTURA column in the XML returned for this
                    ' report, or the wrong column is converted.
                    NumColumna = 22
					MuestroFiltro = True
                    Me.Text = "Reportes de Credito"
                Case "Reporte de Creditos Cancelados"
                    NomRep = "COMERCIAL_CREDITOSCANCELADOS"
					' Reports set to "NINGUNA" and 1000 have MuestroFiltro False, so Consultar
					' takes case 2 and never uses these two values.
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Credito"
                Case "Reporte Saldos por Ejecutivo"
                    NomRep = "COMERCIAL_SALDOPOREJECUTIVO"
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Credito"
                Case "Reporte Colocación Mensual"
                    NomRep = "COMERCIAL_COLOCACIONPORMES"
					NomColumna = "CIERRE_MENSUAL"
					NumColumna = 13
					MuestroFiltro = True
					Me.Text = "Reportes de Credito"
                Case "Reporte Saldos por Sucursal"
                    NomRep = "COMERCIAL_SALDOPORSUCURSAL"
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Credito"
				Case "Reporte Clientes Unicos"
					NomRep = "CREDITO_CLIENTESUNICOS"
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Credito"
                Case "Reporte Clientes TOP"
                    NomRep = "RIESGOS_CLIENTESTOP"
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Riesgos"
				Case "Reporte Detalle de Transacciones"
					NomRep = "OPERACION_DETALLETRANSACCIONES"
					NomColumna = "APLICACION"
					NumColumna = 3
					MuestroFiltro = True
					Me.Text = "Reportes de Riesgos"
				Case "Reporte Detalle por Cuentas"
					NomRep = "RIESGOS_DETALLEPORCUENTAS"
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Riesgos"
                Case "Reporte Ficha de Productos"
                    NomRep = "RIESGOS_FICHAPRODUCTOS"
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Riesgos"
				Case "Reporte Permisos por Perfil"
					NomRep = "RIESGOS_PERMISOSPORPERFIL"
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Riesgos"
				Case "Reporte Amortizaciones por Vencimiento"
					NomRep = "RIESGOS_FUTURASAMORTIZACIONES"
					NomColumna = "NINGUNA"
					NumColumna = 1000
					MuestroFiltro = False
					Me.Text = "Reportes de Riesgos"
			End Select
			' The pickers are shown only for date-filtered reports, matching the branch BtnBuscar
			' takes.
			lblFInicial.Visible = MuestroFiltro
			lblFFinal.Visible = MuestroFiltro
			DTPfechai.Visible = MuestroFiltro
			DTPfechafin.Visible = MuestroFiltro
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		End Try
    End Sub

    ''' <summary>
    ''' Copies each grid into a DataTable whose column names come from the header texts and whose
    ''' cells hold each cell's ToString text. It saves both tables as sheets CAJA and BANCO in
    ''' C:\Reportes\, naming the file after the title and the current day, month and year, then
    ''' offers to open it. Two exports of the same report on the same day get the same file name.
    ''' </summary>
    Private Sub Exporta_excel()
        Try
			Dim dtable_CAJA As New DataTable
			' Header texts become column names, so two grid columns with the same header throw
			' when the second is added.
			For Each col As DataGridViewColumn In DGVinfoCAJA.Columns
				dtable_CAJA.Columns.Add(col.HeaderText, col.ValueType)
			Next
			For Each row_p As DataGridViewRow In DGVinfoCAJA.Rows
				' Copying stops once the table has one row fewer than the grid: with 5 grid rows,
				' Rows.Count - 2 is 3, which is reached after 4 rows are added, so the fifth grid
				' row is skipped.
				If dtable_CAJA.Rows.Count - 1 = DGVinfoCAJA.Rows.Count - 2 Then
				Else
					dtable_CAJA.Rows.Add()
					For i As Integer = 0 To row_p.Cells.Count - 1
						' A cell whose Value is Nothing makes ToString throw, ending the export
						' with the message below.
						dtable_CAJA.Rows(dtable_CAJA.Rows.Count - 1)(i) = row_p.Cells(i).Value.ToString
					Next
				End If
			Next
			Dim dtable_BANCO As New DataTable
			For Each col As DataGridViewColumn In DGVinfoBANCO.Columns
				dtable_BANCO.Columns.Add(col.HeaderText, col.ValueType)
			Next
			For Each row_p As DataGridViewRow In DGVinfoBANCO.Rows
				If dtable_BANCO.Rows.Count - 1 = DGVinfoBANCO.Rows.Count - 2 Then
				Else
					dtable_BANCO.Rows.Add()
					For i As Integer = 0 To row_p.Cells.Count - 1
						dtable_BANCO.Rows(dtable_BANCO.Rows.Count - 1)(i) = row_p.Cells(i).Value.ToString
					Next
				End If
			Next
			' The folder is fixed and created on first use, so all exports land in the same place.
			Dim FilePath As String = "C:\Reportes\"
			If Not Directory.Exists(FilePath) Then Directory.CreateDirectory(FilePath)
			' Disposing the workbook after SaveAs frees it before the file is opened.
			Using libro As New XLWorkbook
				libro.Worksheets.Add(dtable_CAJA, "CAJA")
				libro.Worksheets.Add(dtable_BANCO, "BANCO")
				' Day and month are not zero-padded, so day 5 of month 3 gives "5-3-" followed by
				' the year.
				libro.SaveAs(FilePath & LblTitulo.Text & " " & Now.Day & "-" & Now.Month & "-" & Now.Year & ".xlsx")
			End Using

			If MsgBox("Se exporto correctamente, abrir el archivo?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				' The name is built again from Now, matching the saved file as long as the date
				' has not changed in between.
				Dim xlsApp As Process = New Process()
				Dim xlsAppInfo As ProcessStartInfo = New ProcessStartInfo(FilePath & LblTitulo.Text & " " & Now.Day & "-" & Now.Month & "-" & Now.Year & ".xlsx")
				' Shell execute opens the .xlsx with whatever program Windows associates with that
				' extension.
				xlsAppInfo.UseShellExecute = True
				xlsAppInfo.WindowStyle = ProcessWindowStyle.Normal
				xlsApp.StartInfo = xlsAppInfo
				xlsApp.Start()
			End If
		Catch ex As Exception
			' ToString shows the full exception including its stack trace, unlike the message-only
			' boxes elsewhere in the form.
			MsgBox(ex.ToString, MsgBoxStyle.ApplicationModal)
		End Try
    End Sub

End Class
