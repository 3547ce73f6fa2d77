Imports System.Data
Imports System.Data.SqlClient
Imports Database
Imports funcion.Funcion


Partial Public Class Informes
#Region "VARIABLES"
#End Region
    Function convertirXmoneda1(ByVal codMonInf As Long, ByVal codMonImporte As Long, ByVal codMonPrinc As Long, ByVal codMonSec As Long, ByVal importe As Decimal, ByVal importeinf As Decimal, ByVal cotizacion1 As Decimal, ByVal cotizacion2 As Decimal, ByVal cotizacion3 As Decimal, ByVal FactorCambio As Decimal) As Decimal
        Dim TipoConversion As Integer

        If (cotizacion3 = 0) Then
            cotizacion3 = 1
        End If

        If (codMonInf = codMonPrinc) Then
            If (codMonPrinc = codMonImporte) Then
                TipoConversion = 1
            Else
                TipoConversion = 2
            End If
        Else
            If (codMonPrinc = codMonImporte) Then
                TipoConversion = 3
            Else
                TipoConversion = 4
            End If
        End If

        Select Case TipoConversion
            Case 1
                'Mismas monedas
                importe = importe
            Case 2
                importe = importeinf

                If Not (FactorCambio = 0) Then
                    importe = importe / FactorCambio
                End If

            Case 3
                'Pasar a Dólares

                If cotizacion2 = 0 Or cotizacion2 = 1 Then
                    If (FactorCambio = 0) Then
                        importe = importe / cotizacion3
                    Else
                        importe = importe / FactorCambio
                    End If

                Else
                    If (FactorCambio = 0) Then
                        importe = importe / cotizacion2
                    Else
                        importe = importe / FactorCambio

                    End If

                End If
            Case 4
                importe = importe

        End Select
        Return importe
    End Function
    Public Function convertirXmoneda(ByVal codMonInf As Long, ByVal codMonImporte As Long, ByVal codMonPrinc As Long, ByVal codMonSec As Long, ByVal importe As Decimal, ByVal importeinf As Decimal, ByVal cotizacion1 As Decimal, ByVal cotizacion2 As Decimal, Optional ByVal cotizacion3 As Decimal = 1) As Decimal
        Dim TipoConversion As Integer

        If (cotizacion3 = 0) Then
            cotizacion3 = 1
        End If

        If (codMonInf = codMonPrinc) Then
            If (codMonPrinc = codMonImporte) Then
                TipoConversion = 1
            Else
                TipoConversion = 2
            End If
        Else
            If (codMonPrinc = codMonImporte) Then
                TipoConversion = 3
            Else
                TipoConversion = 4
            End If
        End If

        Select Case TipoConversion
            Case 1
                'Mismas monedas
                importe = importe
            Case 2
                importe = importeinf / cotizacion3

            Case 3
                'Pasar a Dólares
                If (cotizacion3 <> 0 And cotizacion3 <> 1) Or cotizacion2 = 0 Then

                    importe = importe / cotizacion3
                Else
                    importe = importe / cotizacion2
                End If


            Case 4
                importe = importe

        End Select
        Return importe
    End Function
#Region "TIPOS DE COMPROBANTES"
    Function InfTipoComprobante(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                            ByVal desdeTipoComprobante As String, ByVal hastaTipoComprobante As String, _
                            ByVal desTipoComprobante1 As String, ByVal desTipoComprobante2 As String, _
                            ByVal condiciones As String) As DataSet
        Dim CantDatos As Long = 0

        Dim ds As New DataSet
        ds.Dispose()
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        sql = "SELECT RTRIM(V.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(V.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
                "RTRIM(V.FECGRA) AS FECGRA, " & _
                "isnull(rtrim(cast((SELECT pla.numplancuenta FROM plancuentas pla " & _
                "where pla.codempresa = @EmpCodigo and V.codplancuenta = pla.codplancuenta) as varchar(40))),'') " & _
                " as NUMPLANCUENTA, " & _
                "isnull(rtrim(cast((SELECT pla.desplancuenta FROM plancuentas pla " & _
                "where pla.codempresa = @EmpCodigo and V.codplancuenta = pla.codplancuenta) as varchar(40))),'') " & _
                " as DESPLANCUENTA " & _
                " FROM TIPOCOMPROBANTE V " & _
                " WHERE V.CODEMPRESA = @EmpCodigo "

        sql = sql & condiciones & "ORDER BY V.NUMTIPOCOMPRO"

        Try
            cmd = New SqlCommand(sql, _connection)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            _reader = Nothing
            Try
                _reader = cmd.ExecuteReader
                Do While _reader.Read
                    Dim drDetalle As DataRow
                    drDetalle = ds.Tables("Detalle").NewRow()
                    drDetalle("Campo1") = _reader("NUMTIPOCOMPRO")
                    drDetalle("Campo2") = _reader("DESCOMPROBANTE")
                    drDetalle("Campo3") = _reader("NUMPLANCUENTA")
                    drDetalle("Campo4") = _reader("DESPLANCUENTA")
                    ds.Tables("Detalle").Rows.Add(drDetalle)
                    CantDatos = CantDatos + 1
                Loop
                'Cargamos un registro en la tabla Cabecera
                'para saber si imprimimos o no.
                Dim drCabecera As DataRow
                drCabecera = ds.Tables("Cabecera").NewRow()
                drCabecera("Campo1") = EmpDescripcion
                drCabecera("Campo2") = "Desde Tipo Comprobante: " & RTrim(desdeTipoComprobante) & "     " & desTipoComprobante1
                drCabecera("Campo3") = "Hasta Tipo Comprobante: " & RTrim(hastaTipoComprobante) & "     " & desTipoComprobante2
                drCabecera("Numero1") = CantDatos 'Totales además
                ds.Tables("Cabecera").Rows.Add(drCabecera)
            Catch ex As Exception
                Throw
            Finally
                If _reader IsNot Nothing Then _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
        End Try
        Return ds
    End Function
#End Region
End Class
