Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Funcion
Imports Database.ADatos
Imports sentAdecuacion
Imports SentLibroCompra
Imports System.Windows.Forms

Imports TxtMoneda
Imports SentLibroVentas
Imports SentLibroVentasMultiCuenta




Partial Public Class Informes

#Region "ANEXOS AL BALANCE"

#Region "Anexo 1 Disponible"

    Public Function InfRangoTipoGasto(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal desdeTipo As String, ByVal hastaTipo As String, ByVal condiciones As String) As DataSet
        Dim ds As New DataSet

        ds.ReadXml(Direccion)

        _connection = _connectionManager.Abrir
        sql = ""

        sql = " SELECT " & _
                " RTRIM(TG.NUMTIPOGASTO) AS NUMTIPOGASTO, " & _
                " RTRIM(TG.DESTIPOGASTO) AS DESTIPOGASTO, " & _
                " RTRIM(ISNULL(TGD.NUMTIPOGASTODET,'')) AS NUMTIPOGASTODET, " & _
                " RTRIM(ISNULL(TGD.DESTIPOGASTODET,'')) AS DESTIPOGASTODET, " & _
                " ISNULL(CONVERT(VARCHAR(25),RTRIM(PL.NUMPLANCUENTA)),'') AS NUMPLANCUENTA, " & _
                " RTRIM(ISNULL(PL.DESPLANCUENTA,'')) AS DESPLANCUENTA, " & _
                " CASE WHEN TGD.PREDETERMINADO = 1 THEN 'Si' " & _
                " ELSE 'No' END AS PREDETERMINADO " & _
                " FROM TIPOGASTO TG " & _
                " LEFT OUTER JOIN TIPOGASTODET TGD " & _
                " ON TG.CODTIPOGASTO = TGD.CODTIPOGASTO " & _
                " LEFT OUTER JOIN PLANCUENTAS PL ON TGD.CODPLANCUENTA = PL.CODPLANCUENTA " & _
                " WHERE TG.CODEMPRESA = " & EmpCodigo & " " & _
                condiciones & " "


        Try

            cmd = New SqlClient.SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try

                Dim dr As DataRow

                While _reader.Read

                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = _reader!NUMTIPOGASTO
                    dr.Item("Campo2") = _reader!DESTIPOGASTO
                    dr.Item("Campo3") = _reader!NUMTIPOGASTODET
                    dr.Item("Campo4") = _reader!DESTIPOGASTODET
                    dr.Item("Campo5") = _reader!NUMPLANCUENTA
                    dr.Item("Campo6") = _reader!DESPLANCUENTA
                    dr.Item("Campo7") = _reader!PREDETERMINADO
                    ds.Tables("Detalle").Rows.Add(dr)

                End While

                Dim cabecera As DataRow
                cabecera = ds.Tables("Cabecera").NewRow
                cabecera.Item("Campo1") = EmpDescripcion
                cabecera.Item("Campo2") = desdeTipo
                cabecera.Item("Campo3") = hastaTipo

                ds.Tables("Cabecera").Rows.Add(cabecera)


            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Catch
            Throw
        Finally
            If _connection.State <> ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If
        End Try
        Return ds

    End Function

#End Region

#End Region

End Class
