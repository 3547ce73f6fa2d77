Public Class RangoBalances
    Private sentFuncion As New Funcion.Funcion
    Private sentSistema As New Funcion.Sistema
    Private talnoTec As New TalnoTec.Informes
    Private Direccion As String
    Private Color1 As String
    Private Color2 As String
    Private Mon1 As Integer
    Private Mon2 As Integer

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim b As Brush
        Try
            b = New Drawing2D.LinearGradientBrush( _
              Me.ClientRectangle, TopLeftColor.Color, _
              BottomRightColor.Color, _
              Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then
                b.Dispose()
            End If
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim oFunc As New Funcion.Funcion
        Dim fuente1, fuente2, fuente3 As Single
        fuente1 = CDbl(TAMANO1) + 0.25
        fuente2 = CDbl(TAMANO2) + 0.25
        fuente3 = CDbl(TAMANO3) + 0.25
        For Each Control As Control In elControl.Controls
            If Control.GetType.Name = "TextBox" Or Control.GetType.Name = "RadioButton" Or Control.GetType.Name = "ComboBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", fuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR1), oFunc.ColorGreen(CONCOLOR1), oFunc.ColorBlue(CONCOLOR1))
            End If
            If Control.GetType.Name = "Label" Or Control.GetType.Name = "GroupBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", fuente2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR2), oFunc.ColorGreen(CONCOLOR2), oFunc.ColorBlue(CONCOLOR2))
            End If
            If Control.GetType.Name = "CheckBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", fuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR4), oFunc.ColorGreen(CONCOLOR4), oFunc.ColorBlue(CONCOLOR4))
            End If
            If Control.GetType.Name = "Button" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", fuente3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR3), oFunc.ColorGreen(CONCOLOR3), oFunc.ColorBlue(CONCOLOR3))
            End If
            AddHandler Control.KeyPress, AddressOf Salir
        Next
    End Sub

    Private Sub Configuraciones()
        Dim path As String
        Dim ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        path = ensamblado.Location
        Dim carpeta As String = path
        carpeta = System.IO.Path.GetDirectoryName(path)
        Dim fileXML As New System.IO.FileInfo(carpeta + "\ElriVo.xml")
        Dim xmlDocument As New System.Xml.XmlDocument
        xmlDocument.Load(fileXML.FullName)
        For Each xNode As System.Xml.XmlNode In xmlDocument.Item("configuration").Item("Usuario")
            If xNode.Name = "add" Then
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim path As String
        Dim ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        path = ensamblado.Location
        Dim carpeta As String = path
        carpeta = System.IO.Path.GetDirectoryName(path)
        Dim fileXML As New System.IO.FileInfo(carpeta + "\ElriVo.xml")
        Dim xmlDocument As New System.Xml.XmlDocument
        xmlDocument.Load(fileXML.FullName)
        For Each xNode As System.Xml.XmlNode In xmlDocument.Item("configuration").Item("Usuario")
            If xNode.Name = "add" Then
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    xNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    xNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        xmlDocument.Save(fileXML.FullName)
    End Sub

    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the report's data into reporte and shows it in a new maximized viewer, as the other
    ''' Rango* forms do.
    ''' </summary>
    Private Sub Mostrar(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal datos As DataSet)
        Ver = New VerInformes
        reporte = rpt
        reporte.SetDataSource(datos)
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' The layout of this report has no report class of its own; it is shown under its .rpt name.
    ''' </summary>
    Private Function NuevoReporte(ByVal nombre As String) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportClass
        rpt.ResourceName = nombre
        Return rpt
    End Function

    Private Function funFecha() As String
        Return Format(Now(), "dd") & "/" & Format(Now(), "MM") & "/" & Format(Now(), "yyyy")
    End Function

    ''' <summary>
    ''' Date boxes: digits and "/" only, the slashes of dd/MM/yyyy are added while typing, Enter
    ''' moves on and "*" loads today's date.
    ''' </summary>
    Private Sub Fecha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress
        Dim caja As TextBox = CType(sender, TextBox)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr("0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*", Chr(KeyAscii)) = 0 Then
            e.Handled = True
        Else
            If KeyAscii <> 8 And KeyAscii <> 13 And KeyAscii <> 42 And KeyAscii <> 47 And (caja.Text.Length = 2 Or caja.Text.Length = 5) Then
                caja.AppendText("/")
            End If
            If KeyAscii = 13 Then Me.SelectNextControl(caja, True, True, True, True)
            If KeyAscii = 42 Then
                caja.Text = funFecha()
                Me.Mensaje("Fecha de hoy cargada")
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Fecha_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox2.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        If caja.Text.Trim() <> "" Then
            If Not IsDate(caja.Text) Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                caja.Focus()
            End If
        End If
    End Sub

    Private Function ValidarFechas(ByVal desde As TextBox, ByVal hasta As TextBox) As Boolean
        If Not IsDate(desde.Text) Then
            Mensaje("El campo Desde no es una fecha válida")
            desde.Focus()
            Return False
        End If
        If Not IsDate(hasta.Text) Then
            Mensaje("El campo Hasta no es una fecha válida")
            hasta.Focus()
            Return False
        End If
        If CDate(desde.Text) > CDate(hasta.Text) Then
            Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
            hasta.Focus()
            Return False
        End If
        Return True
    End Function

    Public Sub SubCargarCentroDeCostos()
        Dim sentCentroCosto As New SentCentroCostos.CentroCostos
        Dim RegistroFinal As DataSet = sentCentroCosto.ComBoCentroDeCostos(CInt(EmpCodigo))
        Dim NewRegistro As DataRow = RegistroFinal.Tables("Table").NewRow
        NewRegistro("DESCENTRO") = "-- TODOS --"
        NewRegistro("CODCENTRO") = "0"
        RegistroFinal.Tables("Table").Rows.Add(NewRegistro)
        ComboDCC.DataSource = RegistroFinal.Tables("Table")
        ComboDCC.DisplayMember = "DESCENTRO"
        ComboDCC.ValueMember = "CODCENTRO"
        ComboDCC.SelectedIndex = ComboDCC.Items.Count - 1
        ' Each combo gets its own copy, or both would share one binding position.
        ComboHCC.DataSource = RegistroFinal.Copy().Tables("Table")
        ComboHCC.DisplayMember = "DESCENTRO"
        ComboHCC.ValueMember = "CODCENTRO"
        ComboHCC.SelectedIndex = ComboHCC.Items.Count - 1
    End Sub

    Public Sub SubCargarSucursal()
        Dim sentSucursal As New SentSucursal.Sucursal
        Dim RegistroFinal As DataSet = sentSucursal.ComBoSucursal(CInt(EmpCodigo))
        Dim NewRegistro As DataRow = RegistroFinal.Tables("Table").NewRow
        NewRegistro("DESSUCURSAL") = "-- TODOS --"
        NewRegistro("CODSUCURSAL") = "0"
        RegistroFinal.Tables("Table").Rows.Add(NewRegistro)
        ComboDS.DataSource = RegistroFinal.Tables("Table")
        ComboDS.DisplayMember = "DESSUCURSAL"
        ComboDS.ValueMember = "CODSUCURSAL"
        ComboDS.SelectedIndex = ComboDS.Items.Count - 1
        ComboHS.DataSource = RegistroFinal.Copy().Tables("Table")
        ComboHS.DisplayMember = "DESSUCURSAL"
        ComboHS.ValueMember = "CODSUCURSAL"
        ComboHS.SelectedIndex = ComboHS.Items.Count - 1
    End Sub

    ''' <summary>
    ''' The report currency starts as the company's main currency. The routines divide every amount
    ''' (already times the entry's rate) by the factor, so it starts as the currency's buying rate
    ''' of the day, as ABMDetAdecuacion loads it.
    ''' </summary>
    Private Sub CargaMoneda()
        Mon1 = CInt(sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo))
        Mon2 = CInt(sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA2, EmpCodigo))
        TextBoxMon.Tag = Mon1
        TextBoxMon.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Mon1), EmpCodigo)
        LabelMon.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Mon1), EmpCodigo)
        MonedaCotizacion()
    End Sub

    Private Sub MonedaCotizacion()
        TextBoxFactor.Text = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBoxMon.Tag, Date.Today).Tables("Table").Rows(0)("Cotizacion1Compra")
        If CDec(TextBoxFactor.Text) = 0 Then
            Me.Mensaje("No existe una cotización cargada para la fecha " & funFecha() & " , por favor ingrese una")
        End If
    End Sub

    Private Sub TextBoxMon_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMon.Validated
        If TextBoxMon.Text.Trim.Length = 0 Then Exit Sub
        LabelMon.Text = ""
        TextBoxMon.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBoxMon.Text.Trim.Replace("'", "''"), CStr(EmpCodigo))
        If TextBoxMon.Tag = 0 Then
            Me.Mensaje("El Código de Moneda no existe...Verifique!!!")
            TextBoxMon.Focus()
        Else
            LabelMon.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(TextBoxMon.Tag), EmpCodigo)
            MonedaCotizacion()
        End If
    End Sub

    ''' <summary>
    ''' The general balance divides by the factor, so it takes none of 0; the balance of sums and
    ''' balances reads a factor of 0 as each entry's own rate, for the two system currencies.
    ''' </summary>
    Private Function ValidarMoneda() As Boolean
        If TextBoxFactor.Text.Trim = "" Or Not IsNumeric(TextBoxFactor.Text) Then TextBoxFactor.Text = "0"
        If TextBoxMon.Tag Is Nothing OrElse CLng(TextBoxMon.Tag) = 0 Then
            Mensaje("Debe ingresar un tipo de moneda..")
            TextBoxMon.Focus()
            Return False
        End If
        If CDec(TextBoxFactor.Text) = 0 And (ComboBox1.SelectedIndex = 0 Or (CLng(TextBoxMon.Tag) <> Mon1 And CLng(TextBoxMon.Tag) <> Mon2)) Then
            Mensaje("Debe ingresar un Factor de Cotizacion para este tipo de moneda...")
            TextBoxFactor.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The report routines read their layout from DsBalance.xsd beside the program, as in the
    ''' other Rango* forms.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Direccion = sentSistema.AppPath(False)
        If Direccion.Length >= 3 AndAlso Direccion.Substring(Direccion.Length - 3, 3) = "bin" Then
            Direccion = Direccion.Substring(0, Direccion.Length - 4)
        End If
        Direccion &= "\DsBalance.xsd"
        AsignarEventos(Me)
        Limpiar()
        Texto()
        SubCargarSucursal()
        SubCargarCentroDeCostos()
        CargaMoneda()
        Configuraciones()
    End Sub

    Private Sub cmdRango_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        If Validaciones() Then
            Informe()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
        CargaMoneda()
    End Sub

    Private Sub Texto()
        cmdRango.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdRango, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")
    End Sub

    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        ComboBox1.SelectedIndex = 0
        TextBox3.Text = "1"
        TextBox4.Text = "9"
    End Sub

    Public Function Validaciones() As Boolean
        If Not ValidarFechas(TextBox1, TextBox2) Then Return False
        If Not ValidarMoneda() Then Return False
        If ComboBox1.SelectedIndex = 0 Then
            If Not IsNumeric(TextBox3.Text) Or Not IsNumeric(TextBox4.Text) Then
                Mensaje("Debe ingresar el rango de niveles")
                TextBox3.Focus()
                Return False
            End If
            If Val(TextBox3.Text) > Val(TextBox4.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox4.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The levels only apply to the general balance.
        TextBox3.Enabled = (ComboBox1.SelectedIndex = 0)
        TextBox4.Enabled = (ComboBox1.SelectedIndex = 0)
    End Sub

    Private Sub Informe()
        Dim factor As Integer = CInt(CDec(TextBoxFactor.Text))
        If ComboBox1.SelectedIndex = 0 Then
            Mostrar(NuevoReporte("InfBalanceDeSituacion.rpt"), talnoTec.InfBalandeDeSituacion(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, _
                         TextBox1.Text.Trim, TextBox2.Text.Trim, CStr(Activo), CStr(Pasivo), CStr(Ingresos), CStr(Egresos), _
                         CStr(Resultados), CStr(Patrimonio), CStr(Futuro1), CStr(Futuro2), TextBox3.Text.Trim, TextBox4.Text.Trim, _
                         CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, _
                         factor, CInt(TextBoxMon.Tag), Mon1, Mon2, CInt(CANDECIMALESIMPORTE)))
        Else
            Mostrar(NuevoReporte("InfBalanceSumasSaldo.rpt"), talnoTec.InfBalanceSumasSaldo(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, _
                         TextBox1.Text.Trim, TextBox2.Text.Trim, CStr(Activo), CStr(Pasivo), CStr(Ingresos), CStr(Egresos), _
                         CStr(Resultados), CStr(Patrimonio), CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, _
                         factor, CInt(TextBoxMon.Tag), Mon1, Mon2, CInt(CANDECIMALESIMPORTE)))
        End If
    End Sub

End Class
