Imports GaldaNor

''' <summary>
''' Confrontación de Operaciones Autodeclaradas: the period's purchase and sales vouchers by
''' counterparty, written to one text file the user picks. The rows come from the Hechauka routines
''' of GaldaNor (purchases as for form 211, sales as for form 221, chosen by OPCIONHECHAUKA as
''' Hechauka221NuevaVersion does) and are written in the tab-separated lines those export forms
''' write: the purchase lines first, then the sales lines.
''' </summary>
Public Class frmCOA

    Dim Exportacion As New GaldaNor.Hechauka
    Dim Funcion As New Funcion.Funcion

    ''' <summary>
    ''' Fields of each line, in file order. A name starting with "=" is written as the text after
    ''' it.
    ''' </summary>
    Private Shared ReadOnly CabeceraCompras As String() = {"TIPO", "PERIODO", "TIPOREPORTE", "TIPOINFORMACION", "CODIGOFORMULARIO", "RUC", "DIGITOVERIFICADOR", "NOMBRE", "RUCREPRESENTANTELEGAL", "DIGITOVERIFICADORLEGAL", "NOMBREREPRESENTANTELEGAL", "CANTIDADREGISTROS", "MONTOTOTAL", "=NO", "=2"}
    Private Shared ReadOnly DetalleCompras As String() = {"TIPO", "RUC", "DIGITOVERIFICADOR", "NOMBRE", "NROTIMBRADO", "TIPODOCUMENTO", "NUMCOMPRA", "FECHACOMPRA", "TOTALCOMPRA10", "TOTALIVA10", "TOTALCOMPRA5", "TOTALIVA5", "IMPORTEEXENTA", "=0", "CONDICION", "CANTCUOTAS"}
    Private Shared ReadOnly CabeceraVentas As String() = {"TIPO", "PERIODO", "TIPOREPORTE", "TIPOINFORMACION", "CODIGOFORMULARIO", "RUC", "DIGITOVERIFICADOR", "NOMBRE", "RUCREPRESENTANTELEGAL", "DIGITOVERIFICADORLEGAL", "NOMBREREPRESENTANTELEGAL", "CANTIDADREGISTROS", "MONTOTOTAL"}
    Private Shared ReadOnly DetalleVentas As String() = {"TIPO", "RUC", "DIGITOVERIFICADOR", "NOMBRE", "TIPODOCUMENTO", "NUMVENTA", "FECHAVENTA"}
    Private Shared ReadOnly ImportesVentas As String() = {"TOTALVENTA10", "TOTALIVA10", "TOTALVENTA5", "TOTALIVA5", "IMPORTEEXENTA"}

    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal intervalo As Integer)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "C.O.A"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoHideSpeed = intervalo
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub frmCOA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        Label6.Text = "Empresa : " & EmpDescripcion
        cmdGrabar.Text = "&Grabar"
        cmdSalir.Text = "&Salir"
        Tool.SetToolTip(cmdGrabar, "Graba el archivo de la C.O.A")
        Tool.SetToolTip(cmdSalir, "Abandona la Pantalla")
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub Fecha_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox2.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        If caja.Text.Trim.Length = 0 Then Exit Sub
        If Not IsDate(caja.Text) Then
            caja.Focus()
            Mensaje("Fecha no válida...", 5000)
        Else
            caja.Text = Format(CDate(caja.Text), "dd/MM/yyyy")
        End If
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        If TextBox1.Text.Trim.Length = 0 Then
            TextBox1.Focus()
            Mensaje("Ingrese la Fecha Desde", 5000)
            Exit Sub
        ElseIf TextBox2.Text.Trim.Length = 0 Then
            TextBox2.Focus()
            Mensaje("Ingrese la Fecha Hasta", 5000)
            Exit Sub
        ElseIf Not IsDate(TextBox1.Text.Trim) Then
            Mensaje("Fecha Desde no Válida...", 5000)
            TextBox1.Focus()
            Exit Sub
        ElseIf Not IsDate(TextBox2.Text.Trim) Then
            Mensaje("Fecha Hasta no Válida...", 5000)
            TextBox2.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim compras As DataTable = Exportacion.CargarLibroCompras211(EmpCodigo, 1, TextBox1.Text, TextBox2.Text, COMPROBANTES, PROVEEDORES)
        Dim ventas As New DataTable
        If OPCIONHECHAUKA = "1" Then
            ventas = Exportacion.CargarLibroVentas221ZendenorCOPIA(EmpCodigo, 1, TextBox1.Text, TextBox2.Text, IMPORTEMINIMO, COMPROBANTESVENTAS)
        ElseIf OPCIONHECHAUKA = "2" Then
            ventas = Exportacion.CargarLibroVentas221Robles(EmpCodigo, 1, TextBox1.Text, TextBox2.Text, IMPORTEMINIMO)
        End If
        Me.Cursor = Cursors.Default
        If compras.Rows.Count = 0 And ventas.Rows.Count = 0 Then
            Mensaje("No hay Compras ni Ventas para exportar en el rango de Fecha ingresada", 5000)
            TextBox1.Focus()
            Exit Sub
        End If

        SaveFileDialog1.FileName = "COA_" & Format(CDate(TextBox2.Text), "yyyyMM") & "_" & Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA", EmpCodigo, EmpCodigo) & ".txt"
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim archivo As Integer = FreeFile()
        Dim lineas As Long = 0
        Try
            FileOpen(archivo, SaveFileDialog1.FileName, OpenMode.Output, OpenAccess.Write)
            Me.Cursor = Cursors.WaitCursor
            ' As the 211 export: the header's total is the sum of the detail lines (10%, 5% and exempt).
            Dim total As Decimal = 0
            For Each fila As DataRow In compras.Select("TIPO <> 1")
                total += CDec(fila("TOTALCOMPRA10")) + CDec(fila("TOTALCOMPRA5")) + CDec(fila("IMPORTEEXENTA"))
            Next
            For Each fila As DataRow In compras.Rows
                If Val(fila("TIPO")) = 1 Then fila("MONTOTOTAL") = total
                PrintLine(archivo, Linea(fila, If(Val(fila("TIPO")) = 1, CabeceraCompras, DetalleCompras)))
                lineas += 1
            Next
            ' As the 221 export: amounts rounded to units, a negative exempt amount written as 0, the
            ' line total last; lines whose amounts are all zero are left out. The header's total is
            ' the sum of the lines' totals.
            Dim importesVenta As New Dictionary(Of DataRow, List(Of Decimal))
            For Each fila As DataRow In ventas.Rows
                If Val(fila("TIPO")) = 1 Then Continue For
                Dim importes As New List(Of Decimal)
                For Each columna As String In ImportesVentas
                    importes.Add(Math.Round(CDec(fila(columna)), 0))
                Next
                If importes.Sum() = 0 Then Continue For
                If importes(4) < 0 Then importes(4) = 0
                importes.Add(importes.Sum())
                importesVenta.Add(fila, importes)
            Next
            For Each fila As DataRow In ventas.Rows
                If Val(fila("TIPO")) = 1 Then
                    fila("MONTOTOTAL") = importesVenta.Values.Sum(Function(x) x(5))
                    PrintLine(archivo, Linea(fila, CabeceraVentas))
                    lineas += 1
                ElseIf importesVenta.ContainsKey(fila) Then
                    PrintLine(archivo, Linea(fila, DetalleVentas) & Chr(9) & String.Join(Chr(9), importesVenta(fila)))
                    lineas += 1
                End If
            Next
            FileClose(archivo)
            Me.Cursor = Cursors.Default
            Mensaje("Se han exportado " & lineas & " registros", 50000)
        Catch ex As Exception
            FileClose(archivo)
            Me.Cursor = Cursors.Default
            MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
        End Try
    End Sub

    ''' <summary>
    ''' The fields of one row joined by tabs. As the Hechauka exports: dashes are stripped from
    ''' the RUC, a single quote becomes Chr(180) and a double quote two Chr(180).
    ''' </summary>
    Private Function Linea(ByVal fila As DataRow, ByVal campos As String()) As String
        Dim valores As New List(Of String)
        For Each campo As String In campos
            Dim valor As String
            If campo.StartsWith("=") Then
                valor = campo.Substring(1)
            Else
                valor = ("" & fila(campo)).Trim
            End If
            If campo = "RUC" Then valor = valor.Replace("-", "")
            valores.Add(valor.Replace("'", Chr(180)).Replace(Chr(34), Chr(180) & Chr(180)))
        Next
        Return String.Join(Chr(9), valores)
    End Function

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

End Class
