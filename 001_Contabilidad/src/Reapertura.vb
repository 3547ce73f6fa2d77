' Builds a small form whose direct child controls, once loaded, get an Escape-key close handler
' and a font and colour chosen by their runtime type name from the shared settings on Principal.
' Both buttons change text colour while hovered, and the exit button closes the form. Any direct
' child's KeyPress reaches Salir, which closes the form on Escape.
Option Strict Off
Option Explicit On

Public Class Reapertura
    Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

	''' <summary>
	''' MouseMove fires on every pointer move over the button, so the highlight colour keeps being
	''' set, and MouseLeave puts back black; cmdSalir below uses the same pair.
	''' </summary>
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
	
	Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
		Close()
	End Sub
	
    ''' <summary>
    ''' Restyles the controls held by elControl and hooks each one's KeyPress to Salir, so it must
    ''' run after InitializeComponent has created those controls.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)

        Dim funcion As New Funcion.Funcion

        Dim tamano1 As Single, tamano2 As Single
        Dim tamano3 As Single, tamano4 As Single

        ' Each configured size gains a quarter point, so a setting of 8 gives an 8.25-point font;
        ' Option Strict Off lets the Double narrow into a Single.
        tamano1 = CDbl(Principal.TAMANO1) + 0.25
        tamano2 = CDbl(Principal.TAMANO2) + 0.25
        tamano3 = CDbl(Principal.TAMANO3) + 0.25
        tamano4 = CDbl(Principal.TAMANO4) + 0.25

        ' Only direct children are visited, so controls nested inside a GroupBox keep their
        ' designer font and get no Escape handler.
        For Each child As Windows.Forms.Control In elControl.Controls

            AddHandler child.KeyPress, AddressOf Me.Salir


            ' Matching is by exact type name, so a subclass with any other name falls through
            ' every branch untouched.
            If child.GetType.Name = "TextBox" Or child.GetType.Name = "RadioButton" Or child.GetType.Name = "TxtConta" Or child.GetType.Name = "ComboBox" Or child.GetType.Name = "TxtMoneda" Then
                child.Font = New Font("Microsoft Sans Serif", tamano1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                child.ForeColor = Color.FromArgb(funcion.ColorRed(Principal.CONCOLOR1), funcion.ColorGreen(Principal.CONCOLOR1), funcion.ColorBlue(Principal.CONCOLOR1))
            End If

            If child.GetType.Name = "Label" Or child.GetType.Name = "GroupBox" Then
                child.Font = New Font("Microsoft Sans Serif", tamano2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                child.ForeColor = Color.FromArgb(funcion.ColorRed(Principal.CONCOLOR2), funcion.ColorGreen(Principal.CONCOLOR2), funcion.ColorBlue(Principal.CONCOLOR2))
            End If

            If child.GetType.Name = "CheckBox" Then
                child.Font = New Font("Microsoft Sans Serif", tamano1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                child.ForeColor = Color.FromArgb(funcion.ColorRed(Principal.CONCOLOR4), funcion.ColorGreen(Principal.CONCOLOR4), funcion.ColorBlue(Principal.CONCOLOR4))
            End If

            If child.GetType.Name = "Button" Then
                child.Font = New Font("Microsoft Sans Serif", tamano3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                child.ForeColor = Color.FromArgb(funcion.ColorRed(Principal.CONCOLOR3), funcion.ColorGreen(Principal.CONCOLOR3), funcion.ColorBlue(Principal.CONCOLOR3))
            End If

        Next
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim codigo As Short

        ' Code 27 is the Escape character, so Escape typed in any hooked child closes the form.
        codigo = Asc(e.KeyChar)

        If codigo = 27 Then
            Me.Close()
        End If


    End Sub

    Private Sub Reapertura_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load runs after the constructor's InitializeComponent, so Me.Controls is already filled
        ' here.
        AsignarEventos(Me)
    End Sub

    Private Sub cmdGenerar_Click(sender As Object, e As EventArgs) Handles cmdGenerar.Click

    End Sub
End Class
