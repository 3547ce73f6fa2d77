' Builds a purchase report table for one company and date range by running a single SQL Server
' batch and filling a DataTable with its rows. The batch joins three row sources with UNION ALL:
' purchase vouchers, customer sales returns, and import invoices that a later COMPRAS row points
' back to. Every branch emits the same 22 columns in the same order, with amounts converted at
' each document's COTIZACION1 rate and rounded to whole units. The method works through the shared
' members dt, cnn, sql, cmd, da and ser rather than locals, replacing their values on each call,
' so two overlapping calls on one instance would overwrite each other's state.
Imports System.Data.SqlClient

Partial Public Class Hechauka


#Region "MODULO CUENTAS A PAGAR"


    ''' <summary>
    ''' Returns the report rows for company codempresa whose document dates fall between Fecha1 and
    ''' Fecha2, both ends included. The dates arrive as text for the server to cast.
    ''' condicionComprobantes and condicionProveedores are pasted into the SQL text as written, not
    ''' bound as parameters. Each must therefore be a complete fragment that fits after an
    ''' AND-joined WHERE clause, such as one starting with AND. Such a fragment may use the aliases
    ''' PR, C, TC and CO, which both branches that receive it define.
    ''' </summary>
    Public Function CargarResolucion90Compras(ByVal codempresa As Int64, ByVal Tiporeporte As Integer, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal condicionComprobantes As String, ByVal condicionProveedores As String) As DataTable
        ' A fresh table on each call keeps rows from an earlier report out of this one, since Fill
        ' adds rows to whatever the table already holds.
        dt = New DataTable
        dt.Rows.Clear()
        cnn = New SqlConnection
        ' The connection created on the line above is replaced by the one ser.Abrir returns. That
        ' object is the one the command uses and the one later handed to ser.Cerrar.
        cnn = ser.Abrir
        sql = ""
        ' All three branches classify the counterparty the same way: a stored identification code
        ' from 11 to 18 passes through, otherwise it is inferred from the trimmed RUC and cedula.
        ' Example: code NULL and RUC '80012345-6' (length 10, over 3) gives type 11 and _3_RUC
        ' '80012345', with the last two characters cut. Code 11 with a RUC of three characters or
        ' fewer stays 11 but reports 'X'. A NULL NUMCEDULA with an empty RUC makes every
        ' comparison unknown, ending as 15 and 'X'. SUBSTRING from position 0 with length 250
        ' keeps at most 249 name characters.
        sql = " Declare @CODEMPRESA INTEGER 
Declare @FECHA1 DATETIME 
Declare @FECHA2 DATETIME
 SET @FECHA1 = CAST(@PFECHA1 AS DATETIME) 
 SET @FECHA2 = CAST(@PFECHA2 AS DATETIME) 
Set @CODEMPRESA = @PCODEMPRESA 
Select 2 As _1_TIPO,
---------------------------------------------------------------------------------------------------
CASE  
 WHEN ISNULL(PR.CODIDENTIFICACION,0)IN(11,12,13,14,15,16,17,18)/*RUC,CI,PASAP,CIEX,DIPLO,IDENTRI,CLIEX*/
	THEN ISNULL(PR.CODIDENTIFICACION,0)
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))= ''/*CI Y RUC VACIO VA SIN NOMBRE*/
 	THEN 15	 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(PR.RUC)) <> '' AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/
	THEN 11
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))<> ''/*CI*/
	THEN  12
ELSE 15 END AS _2_TIPO_IDENTIFICACION, 
---------------------------------------------------------------------------------------------------
CASE 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)IN(12,13,14,16,17,18)/*CI,PASAP,CIEX,DIPLO,IDENTRI,CLIEX*/
	THEN LTRIM(RTRIM(PR.NUMCEDULA)) 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))= ''/*CI Y RUC VACIO VA SIN NOMBRE*/
 	THEN 'X' 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 15 /*SIN NOMBRE*/
	THEN 'X'  
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(PR.RUC)) <> '' AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/
	THEN SUBSTRING(LTRIM(RTRIM(PR.RUC)),1,LEN(LTRIM(RTRIM(PR.RUC))) - 2) 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 11 AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/
	THEN SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 2)
	--THEN '22'
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))<> ''/*CI*/
	THEN  LTRIM(RTRIM(PR.NUMCEDULA))
 ELSE 'X'  END AS _3_RUC,
 ---------------------------------------------------------------------------------------------------
CASE 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 15 THEN 'SIN NOMBRE'  ELSE 
SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,250) END AS _4_NOMBRE,  
---------------------------------------------------------------------------------------------------
ISNULL(TC.CODCOMPROBANTESET,109) AS _5_COMPROBANTE ,CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS _6_FECHACOMPRA,
---------------------------------------------------------------------------------------------------
 ISNULL(RTRIM(C.NROTIMBRADO),'0')  _7_NROTIMBRADO, dbo.fnNumeroFactura(C.CODCONCOMPRA) AS _8_NUMCOMPRA,
---------------------------------------------------------------------------------------------------
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
CAST(CAST(ISNULL((SELECT LTrim(RTrim(Str((((SUM((M.IMPORTE) * C1.COTIZACION1) ))), 20, 0)))
FROM MAGICIVA M, IVA I,CONCOMPRAS C1 
WHERE(C1.CODCONCOMPRA = M.CODCONCOMPRA And M.CODIVA = I.CODIVA)
And I.PORCENTAJEIVA = 10.00000  
And C1.CODCONCOMPRA = C.CODCONCOMPRA),0) AS BIGINT) AS FLOAT) END AS _9_TOTALCOMPRA10,
---------------------------------------------------------------------------------------------------
 ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.1)*10)/100)*CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC 
 WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  And CC.CODCONCOMPRA = C.CODCONCOMPRA 
 And M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA10, 
 ---------------------------------------------------------------------------------------------------
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE)*CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC
WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA   And CC.CODCONCOMPRA = C.CODCONCOMPRA 
AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) END AS _10_TOTALCOMPRA5,
---------------------------------------------------------------------------------------------------
 ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM MAGICIVA M,CONCOMPRAS CC 
 WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  And CC.CODCONCOMPRA = C.CODCONCOMPRA 
 And M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5,
 ---------------------------------------------------------------------------------------------------
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
LTRIM(RTRIM(STR(ISNULL(C.IMPORTEEXENTA*C.COTIZACION1,0),20,0))) END AS _11_IMPORTEEXENTA,
---------------------------------------------------------------------------------------------------
CAST(LTRIM(RTRIM(STR(ISNULL(CO.TOTALCOMPRA*CO.COTIZACION1,0),20,0))) AS FLOAT) AS _12_TOTALCOMPRA,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(CO.MODALIDADPAGO,1) =0 THEN 1 ELSE 2 END  AS _13_CONDICIONCOMPRA,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL((SELECT RTRIM(SIMBOLO) FROM MONEDA MM WHERE MM.CODMONEDA=CO.CODMONEDA),'GS')='GS' THEN 'N' ELSE 'S' END AS _14_MONEXTRANJERA,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(C.IMPUTAIVA,0)=0  THEN 'N' ELSE 'S' END AS _15_IMPUTAIVA,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(C.IMPUTAIRE,0)=0  THEN 'N' ELSE 'S' END AS _16_IMPUTAIRE,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(C.IMPUTAIRP_RSP,0)=0  THEN 'N' ELSE 'S' END AS _17_IMPUTAIRP_RSP,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(C.NOIMPUTA,0)=0  THEN 'N' ELSE 'S' END AS _18_NOIMPUTA,
---------------------------------------------------------------------------------------------------
''  AS _19_NROVTA_ASOC,''  AS _20_TIMBRADOVTA_ASOC
---------------------------------------------------------------------------------------------------
From PROVEEDOR PR
INNER Join CONCOMPRAS C On PR.CODPROVEEDOR = C.CODPROVEEDOR 
INNER Join TIPOCOMPROBANTE TC On TC.CODCOMPROBANTE = C.CODCOMPROBANTE 
 Left OUTER JOIN COMPRAS CO On CO.CODCONCOMPRA  = C.CODCONCOMPRA
WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 And @FECHA2 And C.ACCION = 0 And TC.NUMTIPOCOMPRO Not In ('TCK','REC','3','16','10') and tc.txt =1 And C.CODEMPRESA = @CODEMPRESA " & condicionComprobantes & " " & condicionProveedores & "
/*DEVOLUCIONES DE VENTA*/
UNION ALL
Select 2 As _1_TIPO,
--------------------------------------------------------------------------------------------------- 
CASE  
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)IN(11,12,13,14,15,16,17,18)/*RUC,CI,PASAP,CIEX,DIPLO,IDENTRI,CLIEX*/
	THEN ISNULL(CLI.CODIDENTIFICACION,0)
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(CLI.RUC,'')))=''AND  LTRIM(RTRIM(CLI.NUMCEDULA))= ''/*CI Y RUC VACIO VA SIN NOMBRE*/
 	THEN 15	 
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(CLI.RUC)) <> '' AND LEN(RTRIM(LTRIM(CLI.RUC)))>3 /*RUC*/
	THEN 11
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(CLI.RUC,'')))=''AND  LTRIM(RTRIM(CLI.NUMCEDULA))<> ''/*CI*/
	THEN  12
ELSE 15 END AS _2_TIPO_IDENTIFICACION, 
CASE 
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)IN(12,13,14,16,17,18)/*CI,PASAP,CIEX,DIPLO,IDENTRI,CLIEX*/
	THEN LTRIM(RTRIM(CLI.NUMCEDULA)) 
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(CLI.RUC,'')))=''AND  LTRIM(RTRIM(CLI.NUMCEDULA))= ''/*CI Y RUC VACIO VA SIN NOMBRE*/
 	THEN 'X' 
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)= 15 /*SIN NOMBRE*/
	THEN 'X'  
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(CLI.RUC)) <> '' AND LEN(RTRIM(LTRIM(CLI.RUC)))>3 /*RUC*/
	THEN SUBSTRING(LTRIM(RTRIM(CLI.RUC)),1,LEN(LTRIM(RTRIM(CLI.RUC))) - 2) 
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)= 11 AND LEN(RTRIM(LTRIM(CLI.RUC)))>3 /*RUC*/
	THEN SUBSTRING(RTRIM(LTRIM(CLI.RUC)),1,LEN(RTRIM(LTRIM(CLI.RUC))) - 2)
	--THEN '22'
 WHEN ISNULL(CLI.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(CLI.RUC,'')))=''AND  LTRIM(RTRIM(CLI.NUMCEDULA))<> ''/*CI*/
	THEN  LTRIM(RTRIM(CLI.NUMCEDULA))
 ELSE 'X'  END AS _3_RUC,
 --------------------------------------------------------------------------------------------------- 
SUBSTRING((LTrim(RTrim(CLI.APELLIDO)) + ' ' + LTRIM(RTRIM(CLI.NOMBRE))),0,250) _4_NOMBRE,
---------------------------------------------------------------------------------------------------
ISNULL(TC.CODCOMPROBANTESET, 110) As _5_COMPROBANTE,
---------------------------------------------------------------------------------------------------
Convert(VARCHAR(10), DV.FECHADEVOLUCION, 103) As FECHACOMPRA, 
---------------------------------------------------------------------------------------------------
ISNULL(RTrim(DV.TIMBRADO),'') AS _7_NROTIMBRADO,dbo.fnNumeroFacturaDevolucionVenta(DV.CODDEVOLUCION) AS _8_NUMCOMPRA,
---------------------------------------------------------------------------------------------------
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
CAST(CAST(LTrim(RTrim(Str((ISNULL((
SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) 
From DEVOLUCIONDETALLE DVD 
INNER Join PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO 
INNER Join IVA I ON DVD.IVA = I.PORCENTAJEIVA  And I.CODEMPRESA = P.CODEMPRESA 
WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION And DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS INTEGER)
+  
CAST(LTrim(RTrim(Str((ISNULL((
SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100))
From DEVOLUCIONDETALLE DVD 
INNER Join PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO 
INNER Join IVA I ON DVD.IVA = I.PORCENTAJEIVA And I.CODEMPRESA = P.CODEMPRESA 
WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION And DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS INTEGER) AS FLOAT) END AS _9_TOTALCOMPRA10, 
--------------------------------------------------------------------------------------------------
LTrim(RTrim(Str((ISNULL((
SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100))
From DEVOLUCIONDETALLE DVD 
INNER Join PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO 
INNER Join IVA I ON DVD.IVA = I.PORCENTAJEIVA And I.CODEMPRESA = P.CODEMPRESA 
WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION And DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA10,
---------------------------------------------------------------------------------------------------
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
LTrim(RTrim(Str((ISNULL((
SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE) + (((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) 
From DEVOLUCIONDETALLE DVD 
INNER Join PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO 
INNER Join IVA I ON DVD.IVA = I.PORCENTAJEIVA And I.CODEMPRESA = P.CODEMPRESA 
WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION And DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) END AS _10_TOTALCOMPRA5,
---------------------------------------------------------------------------------------------------
LTrim(RTrim(Str((ISNULL((
SELECT SUM(DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) 
From DEVOLUCIONDETALLE DVD 
INNER Join PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO 
INNER Join IVA I ON DVD.IVA = I.PORCENTAJEIVA And I.CODEMPRESA = P.CODEMPRESA 
WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION And DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA5, 
---------------------------------------------------------------------------------------------------
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
LTrim(RTrim(Str(ISNULL(DV.TOTALEXENTA * DV.COTIZACION1, 0), 20, 0))) END As IMPORTEEXENTA, 
---------------------------------------------------------------------------------------------------
CAST(CAST(LTrim(RTrim(Str((ISNULL((
SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) 
From DEVOLUCIONDETALLE DVD 
INNER Join PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO 
INNER Join IVA I ON DVD.IVA = I.PORCENTAJEIVA  And I.CODEMPRESA = P.CODEMPRESA 
WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION And DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS INTEGER)
+  
CAST(LTrim(RTrim(Str((ISNULL((
SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100))
From DEVOLUCIONDETALLE DVD 
INNER Join PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO 
INNER Join IVA I ON DVD.IVA = I.PORCENTAJEIVA And I.CODEMPRESA = P.CODEMPRESA 
WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION And DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS INTEGER) AS FLOAT) + 
LTrim(RTrim(Str((ISNULL((
SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE) + (((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) 
From DEVOLUCIONDETALLE DVD 
INNER Join PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO 
INNER Join IVA I ON DVD.IVA = I.PORCENTAJEIVA And I.CODEMPRESA = P.CODEMPRESA 
WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION And DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) + 
CAST(LTrim(RTrim(Str(ISNULL(DV.TOTALEXENTA * DV.COTIZACION1, 0), 20, 0))) As FLOAT) AS _12_TOTALCOMPRA,
---------------------------------------------------------------------------------------------------
'1' AS _13_CONDICIONCOMPRA,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL((SELECT RTRIM(SIMBOLO) FROM MONEDA MM WHERE MM.CODMONEDA=DV.CODMONEDA),'GS')='GS' THEN 'N' ELSE 'S' END AS _14_MONEXTRANJERA,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(DV.IMPUTAIVA,0)=0  THEN 'N' ELSE 'S' END AS _15_IMPUTAIVA,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(DV.IMPUTAIRE,0)=0  THEN 'N' ELSE 'S' END AS _16_IMPUTAIRE,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(DV.IMPUTAIRP_RSP,0)=0  THEN 'N' ELSE 'S' END AS _17_IMPUTAIRP_RSP,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(DV.NOIMPUTA,0)=0  THEN 'N' ELSE 'S' END AS _18_NOIMPUTA,
---------------------------------------------------------------------------------------------------
CASE
WHEN LEN(V.NUMVENTA) >9 THEN SUBSTRING(V.NUMVENTA,1,3) + '-' + SUBSTRING(V.NUMVENTA,4,3) + '-' + SUBSTRING(V.NUMVENTA,7,7) ELSE 'NO TIENE' END AS _19_NROVTA_ASOC,
---------------------------------------------------------------------------------------------------
ISNULL(RTrim(V.nroTIMBRADO),'')  AS _20_TIMBRADOVTA_ASOC
---------------------------------------------------------------------------------------------------
From TIPOCOMPROBANTE TC
INNER Join DEVOLUCION DV  On DV.CODCOMPROBANTE = TC.CODCOMPROBANTE
INNER Join SUCURSAL SU On DV.CODSUCURSAL = SU.CODSUCURSAL 
INNER Join MONEDA M On DV.CODMONEDA = M.CODMONEDA 
INNER Join CLIENTES CLI On DV.CODCLIENTE = CLI.CODCLIENTE 
Left OUTER JOIN VENTAS V On V.CODVENTA=DV.CODVENTA
WHERE DV.FECHADEVOLUCION BETWEEN @FECHA1 And @FECHA2 
And DV.CODEMPRESA = @CODEMPRESA And DV.ESTADO = 0 
And TC.TXT=1
UNION ALL
/*UNION DE LAS FACTURAS DE IMPORTACION CON DESPACHO. AB 02/03/2022*/
Select 2 As _1_TIPO,
---------------------------------------------------------------------------------------------------
CASE  
 WHEN ISNULL(PR.CODIDENTIFICACION,0)IN(11,12,13,14,15,16,17,18)/*RUC,CI,PASAP,CIEX,DIPLO,IDENTRI,CLIEX*/
	THEN ISNULL(PR.CODIDENTIFICACION,0)
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))= ''/*CI Y RUC VACIO VA SIN NOMBRE*/
 	THEN 15	 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(PR.RUC)) <> '' AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/
	THEN 11
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))<> ''/*CI*/
	THEN  12
ELSE 15 END AS _2_TIPO_IDENTIFICACION, 
---------------------------------------------------------------------------------------------------
CASE 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)IN(12,13,14,16,17,18)/*CI,PASAP,CIEX,DIPLO,IDENTRI,CLIEX*/
	THEN LTRIM(RTRIM(PR.NUMCEDULA)) 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))= ''/*CI Y RUC VACIO VA SIN NOMBRE*/
 	THEN 'X' 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 15 /*SIN NOMBRE*/
	THEN 'X'  
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(PR.RUC)) <> '' AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/
	THEN SUBSTRING(LTRIM(RTRIM(PR.RUC)),1,LEN(LTRIM(RTRIM(PR.RUC))) - 2) 
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 11 AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/
	THEN SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 2)
	--THEN '22'
 WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))<> ''/*CI*/
	THEN  LTRIM(RTRIM(PR.NUMCEDULA))
 ELSE 'X'  END AS _3_RUC,
 ---------------------------------------------------------------------------------------------------
SUBSTRING((LTrim(RTrim(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,250) _4_NOMBRE, 
--------------------------------------------------------------------------------------------------- 
--AB 02/03/2022.. TRAE EL COMPROBANTE DEL DESPACHO Y NO DE LA FACTURA DE IMPORTACION 
(select codcomprobanteset from tipocomprobante  where codcomprobante = 
co.codcomprobante)
 AS _5_COMPROBANTE, 
--------------------------------------------------------------------------------------------------- 
Convert(VARCHAR(10), CO.FECHACOMPRA, 103) As FECHACOMPRA,  
--------------------------------------------------------------------------------------------------- 
CASE WHEN ISNULL(PR.CODIDENTIFICACION,0) = 17 THEN 0 ELSE 0  END AS _7_NROTIMBRADO, 
--------------------------------------------------------------------------------------------------- 
--AB 02/03/2022.. TRAE EL NUMERO DE FACTURA DEL DESPACHO 
(SELECT NUMCOMPRA FROM COMPRAS WHERE co.codcompra = CODCOMPRA)  As _8_NUMCOMPRA, 
--------------------------------------------------------------------------------------------------- 
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
CAST(Str((CO.TOTALIVA * CO.COTIZACION1), 20, 0) AS BIGINT)*11 END As _9_TOTALCOMPRA10,  
-------------------------------------------------------------------------------------------------- 
Str((CO.TOTALIVA * CO.COTIZACION1), 20, 0) As TOTALIVA10,  
--------------------------------------------------------------------------------------------------- 
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
 ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE)*CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC 
 WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA And CC.CODCONCOMPRA = C.CODCONCOMPRA  
 And M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) END AS _10_TOTALCOMPRA5,  
--------------------------------------------------------------------------------------------------- 
 ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM MAGICIVA M,CONCOMPRAS CC  
 WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA And CC.CODCONCOMPRA = C.CODCONCOMPRA  
 And M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5,  
--------------------------------------------------------------------------------------------------- 
CASE WHEN ISNULL(TC.CODCOMPROBANTESET,0)  IN (101,112,104,105)
THEN
'0'
ELSE
LTrim(RTrim(Str(ISNULL(C.IMPORTEEXENTA * C.COTIZACION1, 0), 20, 0))) END As _11_IMPORTEEXENTA,  
--------------------------------------------------------------------------------------------------- 
CAST(Str((CO.TOTALIVA * CO.COTIZACION1), 20, 0) AS BIGINT)*11  +
 + CAST(ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE) * CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC 
 WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA And CC.CODCONCOMPRA = C.CODCONCOMPRA  
 And M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS INTEGER) + 
 CAST(LTrim(RTrim(Str(ISNULL(C.IMPORTEEXENTA * C.COTIZACION1, 0), 20, 0))) As Integer)  As _12_TOTALCOMPRA, 
--------------------------------------------------------------------------------------------------- 
'1' AS _13_CONDICIONCOMPRA, 
--------------------------------------------------------------------------------------------------- 
Case WHEN ISNULL((SELECT RTRIM(SIMBOLO) FROM MONEDA MM WHERE MM.CODMONEDA=CO.CODMONEDA),'GS')='GS' THEN 'N' ELSE 'S' END AS _14_MONEXTRANJERA, 
--------------------------------------------------------------------------------------------------- 
Case WHEN ISNULL(C.IMPUTAIVA,0)=0  THEN 'N' ELSE 'S' END AS _15_IMPUTAIVA,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(C.IMPUTAIRE,0)=0  THEN 'N' ELSE 'S' END AS _16_IMPUTAIRE,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(C.IMPUTAIRP_RSP,0)=0  THEN 'N' ELSE 'S' END AS _17_IMPUTAIRP_RSP,
---------------------------------------------------------------------------------------------------
Case WHEN ISNULL(C.NOIMPUTA,0)=0  THEN 'N' ELSE 'S' END AS _18_NOIMPUTA,
--------------------------------------------------------------------------------------------------- 
''  AS _19_NROVTA_ASOC,''  AS _20_TIMBRADOVTA_ASOC 
--------------------------------------------------------------------------------------------------- 
FROM TIPOCOMPROBANTE TC
INNER JOIN CONCOMPRAS C On TC.CODCOMPROBANTE = C.CODCOMPROBANTE 
INNER JOIN PROVEEDOR PR On PR.CODPROVEEDOR = C.CODPROVEEDOR
LEFT JOIN COMPRAS CO On C.CODCOMPRA = CO.CODCOMPRAASOCIA 
WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 And @FECHA2 
And C.ACCION = 2  And C.CODEMPRESA = @CODEMPRESA 
And  TC.TXT =1 " & condicionComprobantes & " " & condicionProveedores & "
AND CO.CODCOMPRAASOCIA IS NOT NULL --SIEMPRE QUE ESTE ASOCIADA "

        ' In the purchase branch the 10% and 5% amounts sum MAGICIVA.IMPORTE per voucher times
        ' COTIZACION1, and STR(...,20,0) rounds them to whole units. The tax columns back the tax
        ' out of that tax-inclusive amount. Example: IMPORTE 110000 at rate 1 gives TOTALIVA10 =
        ' 110000/1.1*10/100 = 10000, and 105000 gives TOTALIVA5 = 5000. Voucher set codes 101,
        ' 112, 104 and 105 force the taxable and exempt columns to '0' but leave TOTALIVA10 and
        ' TOTALIVA5 as computed.
        Try
            ' The SQL text already contains the two condition fragments, while the dates and
            ' company code travel as the three parameters added below.
            cmd = New SqlCommand
            cmd.Connection = cnn
            ' _5_COMPROBANTE falls back to 109 for purchases and 110 for returns when the voucher
            ' type has no set code. _13_CONDICIONCOMPRA is 1 only when COMPRAS.MODALIDADPAGO is 0;
            ' a NULL value or a missing COMPRAS row gives 2, and the other two branches always
            ' give '1'. _14 is 'N' when the currency symbol is 'GS' or no MONEDA row matches, else
            ' 'S'. The four imputation flags map NULL or 0 to 'N' and anything else to 'S'.
            cmd.CommandType = CommandType.Text
            ' CommandTimeout counts seconds, so 150000 allows roughly 41 hours. The correlated
            ' subqueries run once per output row, and the command is cancelled only after that
            ' time.
            cmd.CommandTimeout = 150000
            ' UNION ALL takes column names and types from the first SELECT, so aliases in later
            ' branches such as FECHACOMPRA or IMPORTEEXENTA rename nothing. A column added or
            ' moved in one branch must be added or moved in all three. The condition fragments
            ' reach only the purchase and import WHERE clauses, never the sales returns. The
            ' purchase branch's LEFT JOIN yields one row per matching COMPRAS row, and a voucher
            ' with no COMPRAS row still appears with _12_TOTALCOMPRA 0.
            cmd.CommandText = sql
            ' A Nothing date is sent as an empty string rather than a NULL parameter. The batch
            ' converts the text with CAST AS DATETIME, so the string must be in a form SQL Server
            ' reads under the connection's language and date-format settings, or the cast raises
            ' an error inside the Try.
            cmd.Parameters.AddWithValue("@PFECHA1", If(Fecha1, ""))
            ' BETWEEN includes both ends, but a date without a time part casts to midnight.
            ' Documents on the last day that carry a later time are left out unless Fecha2
            ' includes that time.
            cmd.Parameters.AddWithValue("@PFECHA2", If(Fecha2, ""))
            ' AddWithValue sends the Int64 as bigint, and the batch copies it into an INTEGER
            ' variable. A code outside the 32-bit range therefore raises an arithmetic overflow
            ' when that SET runs.
            cmd.Parameters.AddWithValue("@PCODEMPRESA", codempresa)
            ' For sales returns, each detail line's net is PRECIOBRUTO*CANTIDADDEVUELTA less the
            ' DESC percent, divided by the matched IVA row's COHEFICIENTE to get the base; tax is
            ' base*PORCENTAJEIVA/100. Example with COHEFICIENTE 1.1: price 1100, quantity 2, DESC
            ' 0 gives net 2200, base 2000 and tax 200, so _9_TOTALCOMPRA10 = 2000 + 200 = 2200,
            ' each part rounded separately. _19 formats a sale number longer than nine characters
            ' as 3-3-7, e.g. '0010020001234' becomes '001-002-0001234'. Otherwise it shows 'NO
            ' TIENE', also when no sale is linked.
            da = New SqlDataAdapter(cmd)
            ' The import branch keeps ACCION = 2 vouchers that a COMPRAS row references through
            ' CODCOMPRAASOCIA, so its LEFT JOIN acts as an inner join, one row per such COMPRAS
            ' row. Type and number come from that linked row, and _7_NROTIMBRADO is always 0. The
            ' 10% total is rebuilt from tax: CO.TOTALIVA 10000 at rate 1 gives 10000*11 = 110000,
            ' and _12 adds the 5% and exempt amounts. TOTALIVA10 here keeps STR's left padding to
            ' 20 characters. Fill then loads all branches into dt.
            da.Fill(dt)
            ' Closing here releases the connection before the Finally block runs.
            ' SqlConnection.Close does nothing on an already closed connection, so the second
            ' Close there raises no error.
            cnn.Close()
        Catch ex As Exception
            ' Any failure, including a bad date cast or a subquery returning several rows, is
            ' shown in a message box and then rethrown, so the caller does not receive a partial
            ' table as a complete report.
            MsgBox(ex.ToString)
            ' Throw with no argument keeps the original stack trace, so the caller sees where
            ' inside ADO.NET the failure arose.
            Throw
        Finally
            ' Runs both on success and after the rethrow, so once the Try block is entered the
            ' connection is closed on every path.
            cnn.Close()
            ' ser.Cerrar is handed the same object ser.Abrir returned, already closed by the line
            ' above.
            ser.Cerrar(cnn)
        End Try
        ' The returned table is the dt member itself. The next call assigns a new DataTable to dt
        ' before filling it, so a table already given to a caller is not cleared or refilled by
        ' later calls.
        Return dt
    End Function

#End Region

End Class
