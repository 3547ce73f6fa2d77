' Sets up a report-options dialog for the auxiliary accounting books. On load it styles the form's
' direct child controls and makes Escape close the form. It also builds the path to DsBalance.xsd
' and selects the journal option with a page count of 1. The radio-button handlers fill the report
' title and choose vertical or horizontal orientation. The two KeyPress filters restrict input to
' digits and move focus along TextBox2, NumericUpDown2 and cmdLibro when Enter is pressed.
Imports TalnoTec.Informes
Imports Funcion.Sistema

Partial Public Class InformesAuxiliares
    Dim sentSistema As New Funcion.Sistema
    Dim talnoTec As New TalnoTec.Informes
    Dim frm As VerInformes
    ''' <summary>
    ''' Set only in InformesAuxiliares_Load, where it becomes the application folder, less a
    ''' trailing bin folder, plus "\DsBalance.xsd".
    ''' </summary>
    Dim Direccion As String

    ''' <summary>
    ''' The Click handler for cmdLibro is attached here rather than by a Handles clause, so
    ''' InitializeComponent must run first to create the button.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        AddHandler cmdLibro.Click, AddressOf cmdLibro_Click
    End Sub
    ''' <summary>
    ''' Sets the popup's title and text before turning on the ghost and auto-hide modes, so the
    ''' popup appears with the new message.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)
        Me.WinPopup1.BringToFront()
        'Llamo el autosize del popup
        Me.WinPopup1.WinPopupAutoShow = True
        'titulo   
        Me.WinPopup1.WinPopupTitulo = "ElriVo"
        'Mensaje
        Me.WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        'velocidad gosth popup
        Me.WinPopup1.WinPopupGosthSpeed = 25
        'Muestro el popup como gosth
        Me.WinPopup1.WinPopupGosth = True
        'con esta linea muestro el popup
        Me.WinPopup1.WinPopupAutoHide = True
    End Sub
    ''' <summary>
    ''' This local frm hides the field of the same name, so the field is not set here; ShowDialog
    ''' blocks until the communication form is closed.
    ''' </summary>
    Private Sub cmdFormulario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormulario.Click

        Dim frm As New FormularioDeComunicacion
        frm.ShowDialog()

    End Sub

    Private Sub cmdFormulario_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFormulario.MouseLeave
        cmdFormulario.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Each button's MouseMove turns its text LightSeaGreen and its MouseLeave restores Black,
    ''' giving a hover highlight.
    ''' </summary>
    Private Sub cmdFormulario_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFormulario.MouseMove
        cmdFormulario.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdCancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.MouseLeave
        cmdCancelar.ForeColor = Color.Black
    End Sub

    Private Sub cmdCancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdCancelar.MouseMove
        cmdCancelar.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

    Private Sub cmdLibro_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLibro.MouseLeave
        cmdLibro.ForeColor = Color.Black
    End Sub

    Private Sub cmdLibro_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdLibro.MouseMove
        cmdLibro.ForeColor = Color.LightSeaGreen
    End Sub
    ''' <summary>
    ''' Loops only over the direct children of elControl, so controls nested inside a GroupBox or
    ''' panel get neither the styling nor the Escape handler. Types are matched by exact class name,
    ''' so a subclass with another name is skipped.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim oFunc As New Funcion.Funcion
        ' Each size is the shared Principal setting plus a quarter point, so a TAMANO1 of 8 gives
        ' 8.25.
        Dim tamanoFuente1 As Single = Principal.TAMANO1 + 0.25
        Dim tamanoFuente2 As Single = Principal.TAMANO2 + 0.25
        Dim tamanoFuente3 As Single = Principal.TAMANO3 + 0.25
        Dim tamanoFuente4 As Single = Principal.TAMANO4 + 0.25

        For Each oControl As Control In elControl.Controls
            'carga de colores y fuentes
            AddHandler oControl.KeyPress, AddressOf Salir
            ' Text inputs and radio buttons use size 1 with CONCOLOR1, labels and group boxes use
            ' size 2 with CONCOLOR2, check boxes use size 1 with CONCOLOR4, and buttons use size 3
            ' with CONCOLOR3.
            If oControl.GetType().Name = "TextBox" Or oControl.GetType().Name = "RadioButton" Or oControl.GetType().Name = "TxtConta" Or oControl.GetType().Name = "ComboBox" Or oControl.GetType().Name = "TxtMoneda" Then
                oControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                oControl.ForeColor = Color.FromArgb(oFunc.ColorRed(CONCOLOR1), oFunc.ColorGreen(CONCOLOR1), oFunc.ColorBlue(CONCOLOR1))
            End If
            If oControl.GetType().Name = "Label" Or oControl.GetType().Name = "GroupBox" Then
                oControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                oControl.ForeColor = Color.FromArgb(oFunc.ColorRed(CONCOLOR2), oFunc.ColorGreen(CONCOLOR2), oFunc.ColorBlue(CONCOLOR2))
            End If
            If oControl.GetType().Name = "CheckBox" Then
                oControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                oControl.ForeColor = Color.FromArgb(oFunc.ColorRed(CONCOLOR4), oFunc.ColorGreen(CONCOLOR4), oFunc.ColorBlue(CONCOLOR4))
            End If
            If oControl.GetType().Name = "Button" Then
                oControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                oControl.ForeColor = Color.FromArgb(oFunc.ColorRed(CONCOLOR3), oFunc.ColorGreen(CONCOLOR3), oFunc.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Key code 27 is Escape; every other key is ignored here.
        Select Case KeyAscii
            Case 27 'es escape
                Me.Close()
        End Select

    End Sub


    Private Sub InformesAuxiliares_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)

        ' A path ending in "bin" loses its last four characters, the folder name and its
        ' separator, so "C:\App\bin" becomes "C:\App" and then "C:\App\DsBalance.xsd".
        Direccion = sentSistema.AppPath(False)
        Try
            ' Substring throws when the path is shorter than three characters; the empty Catch
            ' swallows that, and Finally still appends the file name.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            Direccion = Direccion + "\DsBalance.xsd"
        End Try

        TextBox2.Text = "1"

        ' Checking ropDiario runs its CheckedChanged handler, which fills the title and selects
        ' vertical orientation.
        ropDiario.Checked = True

        cmdFormulario.Focus()

    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Permitidos As Object = "0123456789" & Microsoft.VisualBasic.vbBack & Microsoft.VisualBasic.vbCr & "*"
        ' InStr returns 0 for any character outside the allowed set, so typing "a" sets KeyAscii
        ' to 0 and the key is discarded below.
        If InStr(CStr(Permitidos), CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                NumericUpDown2.Focus()
            End If
            ' Key code 42 is "*", which resets the field to 1; marking it handled keeps the
            ' asterisk out of the text.
            If KeyAscii = 42 Then
                TextBox2.Text = 1
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same filter as TextBox2 without the "*" reset; Enter moves focus on to cmdLibro.
    ''' </summary>
    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Permitidos As Object = "0123456789" & Microsoft.VisualBasic.vbBack & Microsoft.VisualBasic.vbCr
        If InStr(CStr(Permitidos), CStr(Chr(KeyAscii))) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdLibro.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' None of these handlers tests Checked, so each one also runs when its button is cleared. The
    ''' journal and ledger options choose vertical orientation, while purchases, sales and inventory
    ''' choose horizontal.
    ''' </summary>
    Private Sub ropDiario_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ropDiario.CheckedChanged
        TextBox1.Text = "LIBRO DIARIO"
        ropVertical.Checked = True
    End Sub
    Private Sub ropMayor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ropMayor.CheckedChanged
        TextBox1.Text = "LIBRO MAYOR"
        ropVertical.Checked = True
    End Sub
    Private Sub ropCompras_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ropCompras.CheckedChanged
        TextBox1.Text = "LIBRO DE COMPRAS LEY 125 / 91"
        ropHorizontal.Checked = True
    End Sub

    Private Sub ropVentas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ropVentas.CheckedChanged
        TextBox1.Text = "LIBRO DE VENTAS LEY 125 / 91"
        ropHorizontal.Checked = True
    End Sub

    Private Sub FlatRadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatRadioButton1.CheckedChanged
        TextBox1.Text = "LIBRO INVENTARIO"
        ropHorizontal.Checked = True
    End Sub

End Class
