Public Class RangoProveedores
    Private sentFuncion As New Funcion.Funcion
    Private sentSistema As New Funcion.Sistema
    Private talnoTec As New TalnoTec.Informes
    Private Direccion As String
    Private Color1 As String
    Private Color2 As String
    Private condicion As String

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
        Configuraciones()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            Informe()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub Texto()
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")
    End Sub

    Private Sub Limpiar()
        condicion = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Public Function Validaciones() As Boolean
        If TextBox1.Text.Trim.Length <> 0 And TextBox2.Text.Trim.Length <> 0 Then
            If TextBox1.Text.Trim > TextBox2.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The report routine takes its filter as a WHERE fragment; the codes are compared as text, with
    ''' quotes doubled, and an empty box leaves that end of the range open.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        If TextBox1.Text.Trim <> "" Then condicion = condicion & " AND P.NUMPROVEEDOR >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' "
        If TextBox2.Text.Trim <> "" Then condicion = condicion & " AND P.NUMPROVEEDOR <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' "
    End Sub

    Private Sub Informe()
        ArmarCondicion()
        Mostrar(NuevoReporte("InfProveedores.rpt"), talnoTec.InfProveedores(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, condicion))
    End Sub

End Class
