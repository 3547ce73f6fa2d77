Imports System.Data.SqlClient

''' <summary>
''' The company's settings (CONFIGURACION) that this program reads at start: decimals, the two
''' currencies, the date format and the colours and font sizes of the screens. The other settings
''' of the row are written back as they were read. Opened modally from the menu.
''' </summary>
Public Class Configuracion
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    Dim sentConfiguracion As New SentConfiguracion.Configuracion
    ''' <summary>
    ''' The company's row as DsRecorrerDescripcion gives it, or Nothing when it has none yet, in
    ''' which case Grabar inserts one.
    ''' </summary>
    Dim fila As DataRow

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Fun As New Funcion.Funcion

        Dim letra As Single = CDbl(TAMANO1) + 0.25
        Dim letra2 As Single = CDbl(TAMANO2) + 0.25
        Dim letra3 As Single = CDbl(TAMANO3) + 0.25
        Dim elSubControles As Control

        For Each elSubControles In elControl.Controls
            AddHandler elSubControles.KeyPress, AddressOf Salir
            If elSubControles.GetType.Name = "TextBox" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR1), Byte), CType(Fun.ColorGreen(CONCOLOR1), Byte), CType(Fun.ColorBlue(CONCOLOR1), Byte))
            End If
            If elSubControles.GetType.Name = "Label" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR2), Byte), CType(Fun.ColorGreen(CONCOLOR2), Byte), CType(Fun.ColorBlue(CONCOLOR2), Byte))
            End If
            If elSubControles.GetType.Name = "Button" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR3), Byte), CType(Fun.ColorGreen(CONCOLOR3), Byte), CType(Fun.ColorBlue(CONCOLOR3), Byte))
            End If
        Next

    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is Escape, which closes the form from any control that got this handler.
        If Asc(e.KeyChar) = 27 Then
            Me.Close()
        End If
    End Sub
    Private Sub Configuracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        texto()
        Cargar()
    End Sub
    'Sub que implementa el WinPopup
    Sub Mensaje(ByVal mensaje_desplegar As String)

        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True

    End Sub
    'Sub para cambiar el texto a los controles del formulario
    Sub texto()
        Label1.Text = "Decimales Importe"
        Label2.Text = "Decimales Cantidad"
        Label3.Text = "Moneda Principal"
        Label5.Text = "Moneda Secundaria"
        Label7.Text = "Formato de Fecha"
        Label8.Text = "Color de Textos"
        Label9.Text = "Color de Etiquetas"
        Label10.Text = "Color de Botones"
        Label11.Text = "Color de Casillas"
        Label12.Text = "Tamaño de Textos"
        Label13.Text = "Tamaño de Etiquetas"
        Label14.Text = "Tamaño de Botones"
        Label15.Text = "Tamaño de Casillas"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
    End Sub
    ''' <summary>
    ''' A column of the loaded row as text; "" when there is no row or the value is NULL.
    ''' </summary>
    Private Function Valor(ByVal columna As String) As String
        If fila Is Nothing OrElse IsDBNull(fila(columna)) Then Return ""
        Return CStr(fila(columna)).Trim
    End Function
    'Sub que despliega la configuración de la empresa
    Sub Cargar()
        fila = Nothing
        Dim ds As DataSet = sentConfiguracion.DsRecorrerDescripcion(0, EmpCodigo)
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            fila = ds.Tables(0).Rows(0)
        End If
        TextBox1.Text = Valor("CANDECIMALESIMPORTE")
        TextBox2.Text = Valor("CANDECIMALESCANTIDAD")
        TextBox3.Text = Valor("MONEDA1")
        TextBox4.Text = Valor("MONEDA2")
        TextBox5.Text = Valor("FORMATOFECHA")
        ColorPicker1.Color = Global.Funcion.Funcion.ColorDesdeNombre(Valor("COLOR1"))
        ColorPicker2.Color = Global.Funcion.Funcion.ColorDesdeNombre(Valor("COLOR2"))
        ColorPicker3.Color = Global.Funcion.Funcion.ColorDesdeNombre(Valor("COLOR3"))
        ColorPicker4.Color = Global.Funcion.Funcion.ColorDesdeNombre(Valor("COLOR4"))
        TextBox6.Text = If(fila Is Nothing, "8", Valor("TAMANO1"))
        TextBox7.Text = If(fila Is Nothing, "8", Valor("TAMANO2"))
        TextBox8.Text = If(fila Is Nothing, "8", Valor("TAMANO3"))
        TextBox9.Text = If(fila Is Nothing, "8", Valor("TAMANO4"))
        Label4.Text = DescripcionMoneda(TextBox3.Text)
        Label6.Text = DescripcionMoneda(TextBox4.Text)
    End Sub
    Private Function DescripcionMoneda(ByVal numero As String) As String
        If numero = "" Then Return ""
        Dim d As String = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", numero.Replace("'", "''"), EmpCodigo)
        If d = "0" Then Return ""
        Return d
    End Function
    ''' <summary>
    ''' CODMONEDA of the currency number typed, as text; "0" (no currency) when it is empty or
    ''' unknown.
    ''' </summary>
    Private Function CodigoMoneda(ByVal numero As String) As String
        If numero.Trim = "" Then Return "0"
        Return CStr(sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", numero.Trim.Replace("'", "''"), EmpCodigo))
    End Function
    Private Sub Moneda_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Leave, TextBox4.Leave
        Dim etiqueta As Label = IIf(sender Is TextBox3, Label4, Label6)
        Dim caja As TextBox = sender
        If caja.Text.Trim = "" Then
            etiqueta.Text = ""
            Exit Sub
        End If
        If CodigoMoneda(caja.Text) = "0" Then
            etiqueta.Text = ""
            Mensaje("Codigo No Existe!!!")
            caja.Focus()
        Else
            etiqueta.Text = DescripcionMoneda(caja.Text.Trim)
        End If
    End Sub
    'Enter pasa al campo siguiente
    Private Sub Campos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, _
            TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            If sender Is TextBox9 Then
                Me.cmdGrabar.Focus()
            Else
                Me.SelectNextControl(sender, True, True, False, True)
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    'Sub que graba la configuración
    Private Sub Grabar()
        Dim moneda1 As String = CodigoMoneda(TextBox3.Text)
        Dim moneda2 As String = CodigoMoneda(TextBox4.Text)
        ' Colours are kept by name, the form in which the screens read them back.
        Dim color1 As String = ColorPicker1.Color.Name
        Dim color2 As String = ColorPicker2.Color.Name
        Dim color3 As String = ColorPicker3.Color.Name
        Dim color4 As String = ColorPicker4.Color.Name
        Dim grabado As Boolean
        If fila Is Nothing Then
            grabado = sentConfiguracion.Insertar(1, UsuCodigo, EmpCodigo, TextBox1.Text, TextBox2.Text, moneda1, moneda2, _
                "", "", "", "", "", "", "", "", "", "", color1, color2, color3, color4, "", "", "", "", "", "", _
                TextBox6.Text, TextBox7.Text, TextBox8.Text, TextBox9.Text, "", "", TextBox5.Text, _
                "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "") > 0
        Else
            ' Modificar compares the numeric settings with 0, so each one is sent as a number.
            grabado = sentConfiguracion.Modificar(CLng(fila("CODCONFIGURACION")), UsuCodigo, EmpCodigo, CStr(Val(TextBox1.Text)), CStr(Val(TextBox2.Text)), _
                moneda1, moneda2, Valor("PRODUCTO1"), Valor("PRODUCTO2"), Valor("PRODUCTO3"), Valor("PRODUCTO4"), Valor("PRODUCTO5"), _
                CStr(Val(Valor("CALCIVA"))), CStr(Val(Valor("CALCDESC"))), CStr(Val(Valor("PORCENDESC"))), CStr(Val(Valor("COSTOPP"))), CStr(Val(Valor("COSTOUC"))), _
                color1, color2, color3, color4, Valor("COLOR5"), Valor("COLOR6"), Valor("COLOR7"), Valor("COLOR8"), Valor("COLOR9"), Valor("COLOR10"), _
                CStr(Val(TextBox6.Text)), CStr(Val(TextBox7.Text)), CStr(Val(TextBox8.Text)), CStr(Val(TextBox9.Text)), CStr(Val(Valor("TAMANO5"))), CStr(Val(Valor("TAMANO6"))), _
                TextBox5.Text.Trim, CStr(Val(Valor("CONCOMPRAS"))), CStr(Val(Valor("CONVENTAS"))), CStr(Val(Valor("CONCAJA"))), CStr(Val(Valor("CONCOBROS"))), _
                CStr(Val(Valor("CONPAGOS"))), CStr(Val(Valor("CONBANCOS"))), CStr(Val(Valor("CONDEVO"))), CStr(Val(Valor("CONTRANSFER"))), CStr(Val(Valor("CONAJUSTE"))), _
                CStr(Val(Valor("CONTARJE"))), CStr(Val(Valor("CONNDEBITO"))), CStr(Val(Valor("CONNCREDITO"))), CStr(Val(Valor("CONRETENPRO"))), CStr(Val(Valor("CONRETENCLI"))), _
                CStr(Val(Valor("CUEDIFCAMPAGO"))), CStr(Val(Valor("CUEDIFCAMCOBRO"))), CStr(Val(Valor("CODCLIENTE"))))
        End If
        If grabado Then
            Mensaje("Registro guardado correctamente")
            Cargar()
        Else
            Mensaje("El registro no se ha guardado")
        End If
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub
End Class
