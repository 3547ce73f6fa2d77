''' <summary>
''' Lets the user pick a folder and run a data backup into it through Funcion.Funcion.Backup,
''' passing the chComprimir and chEliminar check boxes as its two flags. On load, the private
''' Direccion field gets the application path, with a trailing "bin" folder removed, and is shown in
''' txtDir. The folder browser and txtDir's Validated event both overwrite Direccion.
''' cmdGenerar_Click checks that this folder exists, then asks for confirmation through frmMensaje
''' before calling Backup. Results and errors appear in the WinPopup1 popup configured by Mensaje.
''' </summary>
Public Class frmBackup
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Target folder for the backup, written by the load handler, the text box and the folder
    ''' picker; whichever of them ran last decides where Backup writes.
    ''' </summary>
    Private Direccion As String

    ''' <summary>
    ''' Configures and shows the popup, which hides itself automatically. tiempo goes to the
    ''' auto-hide speed, while the ghost speed is always 25.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupAutoHideSpeed = tiempo
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub Limpiar()
    End Sub

    ''' <summary>
    ''' Walks only the direct children of elControl, not nested ones. It hooks Salir to every
    ''' child's KeyPress and restyles each child by its exact runtime type name, so a control whose
    ''' type has another name keeps its look. Each font size is its base constant plus 0.25 point.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim CFuncion As New Funcion.Funcion

        Dim TamanoTextoA As Single = TAMANO1 + 0.25
        Dim TamanoTextoB As Single = TAMANO2 + 0.25
        Dim TamanoTextoC As Single = TAMANO3 + 0.25
        Dim TamanoTextoD As Single = TAMANO4 + 0.25

        Dim losControles As System.Windows.Forms.Control
        For Each losControles In elControl.Controls
            AddHandler losControles.KeyPress, AddressOf Salir
Texto:
            If losControles.GetType().Name = "TextBox" Or losControles.GetType().Name = "RadioButton" Or losControles.GetType().Name = "TxtConta" Or losControles.GetType().Name = "ComboBox" Or losControles.GetType().Name = "TxtMoneda" Then
                losControles.Font = New Font("Microsoft Sans Serif", TamanoTextoA, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                losControles.ForeColor = Color.FromArgb(CFuncion.ColorRed(CONCOLOR1), CFuncion.ColorGreen(CONCOLOR1), CFuncion.ColorBlue(CONCOLOR1))
            End If
Label:
            If losControles.GetType().Name = "Label" Or losControles.GetType().Name = "GroupBox" Then
                losControles.Font = New Font("Microsoft Sans Serif", TamanoTextoB, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                losControles.ForeColor = Color.FromArgb(CFuncion.ColorRed(CONCOLOR2), CFuncion.ColorGreen(CONCOLOR2), CFuncion.ColorBlue(CONCOLOR2))
            End If
CheckBox:
            If losControles.GetType().Name = "CheckBox" Then
                ' Check boxes share the text-box font size A but take the fourth colour constant.
                losControles.Font = New Font("Microsoft Sans Serif", TamanoTextoA, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                losControles.ForeColor = Color.FromArgb(CFuncion.ColorRed(CONCOLOR4), CFuncion.ColorGreen(CONCOLOR4), CFuncion.ColorBlue(CONCOLOR4))
            End If
Boton:
            If losControles.GetType().Name = "Button" Then
                losControles.Font = New Font("Microsoft Sans Serif", TamanoTextoC, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                losControles.ForeColor = Color.FromArgb(CFuncion.ColorRed(CONCOLOR3), CFuncion.ColorGreen(CONCOLOR3), CFuncion.ColorBlue(CONCOLOR3))
            End If
        Next

    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Character code 27 is Escape, so pressing Escape in any hooked control closes the form.
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 27 Then
            Me.Close()
        End If

    End Sub


    Private Sub frmBackup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        chComprimir.Checked = True
        chEliminar.Checked = True
        Dim oSis As New Funcion.Sistema
        Dim CInf As New VerInformes

        Direccion = oSis.AppPath(False)

        Try
            ' Takes the last three characters. On a path shorter than three characters, Substring
            ' throws; the Catch shows a message and Finally still puts the current Direccion into
            ' txtDir. Example: "C:\App\bin" (length 10) ends in "bin", and Substring(0, 6) leaves
            ' "C:\App", so the separator is removed too.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
            Mensaje("Ocurrió un error al generar la Dirección", 5000)
        Finally
            txtDir.Text = Direccion
        End Try
    End Sub


    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub


    Private Sub cmdGenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave
        cmdGenerar.ForeColor = Color.Black
    End Sub

    Private Sub cmdGenerar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdGenerar.MouseMove
        cmdGenerar.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdGenerar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        ' The existence check comes before the confirmation, so the user is never asked about a
        ' folder that cannot be used.
        If Not System.IO.Directory.Exists(Direccion) Then
            Mensaje("No existe el directorio del backup", 5000)
            txtDir.Focus()
        Else
            Dim CMsg As New frmMensaje
            CMsg.lblMensaje.Text = "Desea realizar un backup de sus datos?"
            CMsg.ShowDialog()
            If CMsg.DialogResult = DialogResult.Yes Then
                Backup()
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' after its result is read.
            CMsg.Dispose()
        End If
    End Sub

    Public Sub Backup()
        Dim CFunc As New Funcion.Funcion
        Dim textoMensaje As String
        ' Both outcomes replace this text. When CFunc.Backup returns False, no popup is shown.
        textoMensaje = "Backup Generado" & vbCrLf
        Try
            If CFunc.Backup(Direccion, chComprimir.Checked, chEliminar.Checked) Then
                textoMensaje = "Backup Generado Correctamente" & vbCrLf
                Mensaje(textoMensaje, 5000)
            End If
        Catch ex As Exception
            textoMensaje = "Ha ocurrido un Error al Generar la Copia de Seguridad"
            Mensaje(textoMensaje, 5000)
        End Try

    End Sub


    Private Sub txtDir_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDir.Validated
        ' Typed paths reach Direccion only once the box validates, which happens when focus leaves
        ' it.
        Direccion = txtDir.Text
    End Sub

    Private Sub CmdAbrir1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAbrir1.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtDir.Text = FolderBrowserDialog1.SelectedPath
            ' Setting Text from code does not raise Validated, so Direccion is updated here
            ' directly.
            Direccion = txtDir.Text
        End If
    End Sub
End Class
