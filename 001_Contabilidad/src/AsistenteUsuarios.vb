Imports System.Data.SqlClient

Public Class AsistenteUsuarios

    Private sentFuncion As Funcion.Funcion
    ''' <summary>
    ''' Holds each user's password at the same index as that user's line in ListBox1, because
    ''' CargarUsuarios fills both in one loop; Transferir depends on this to recover a password from
    ''' a selected line's index.
    ''' </summary>
    Private PasswordsUsuarios As New System.Collections.Generic.List(Of String)

    ''' <summary>
    ''' Puts the popup in front and sets it to show the message on its own, then fade and hide
    ''' itself at a speed of 25.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

    Private Sub cmdCancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.MouseLeave
        Me.cmdCancelar.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' The Aceptar and Cancelar buttons turn their text LightSeaGreen while the mouse is over them
    ''' and back to black when it leaves.
    ''' </summary>
    Private Sub cmdCancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdCancelar.MouseMove
        Me.cmdCancelar.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdAceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdAceptar.MouseMove
        Me.cmdAceptar.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdAceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.MouseLeave
        Me.cmdAceptar.ForeColor = Color.Black
    End Sub


    ''' <summary>
    ''' Walks only the direct children of elControl, with no recursion, so controls nested in a
    ''' GroupBox or panel get neither styling nor the Escape handler. The type is matched by its
    ''' runtime class name, so a subclass with another name is skipped.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim c As Control
        Dim sentFuncion As New Funcion.Funcion

        ' Each size is the matching Principal setting plus 0.25 points; for example, a TAMANO1 of
        ' 8 gives 8.25.
        Dim Letra8 As Single = CSng(CDbl(Contabilidad.Principal.TAMANO1) + 0.25)
        Dim Letra9 As Single = CSng(CDbl(Contabilidad.Principal.TAMANO2) + 0.25)
        Dim Letra10 As Single = CSng(CDbl(Contabilidad.Principal.TAMANO3) + 0.25)
        Dim Letra12 As Single = CSng(CDbl(Contabilidad.Principal.TAMANO4) + 0.25)

        For Each c In elControl.Controls
            ' Each direct child gets the Salir handler, so pressing Escape in any of them closes
            ' the form.
            AddHandler c.KeyPress, AddressOf Me.Salir

            If c.GetType().Name = "TextBox" Or c.GetType().Name = "RadioButton" Or _
               c.GetType().Name = "TxtConta" Or c.GetType().Name = "ComboBox" Or c.GetType().Name = "TxtMoneda" Then

                c.Font = New System.Drawing.Font("Microsoft Sans Serif", Letra8, _
                                                 System.Drawing.FontStyle.Regular, _
                                                 System.Drawing.GraphicsUnit.Point, CType(0, Byte))


                ' Each colour part from Principal.CONCOLOR1 goes through a Byte conversion, which
                ' raises an OverflowException in VB if the value falls outside 0 to 255.
                c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(Principal.CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Principal.CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Principal.CONCOLOR1), Byte), Integer))
            End If
            If c.GetType().Name = "Label" Or c.GetType().Name = "GroupBox" Then
                c.Font = New System.Drawing.Font("Microsoft Sans Serif", Letra9, _
                                                  System.Drawing.FontStyle.Regular, _
                                                  System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(Principal.CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Principal.CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Principal.CONCOLOR2), Byte), Integer))
            End If
            If c.GetType().Name = "CheckBox" Then
                c.Font = New System.Drawing.Font("Microsoft Sans Serif", Letra8, _
                                                  System.Drawing.FontStyle.Regular, _
                                                  System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(Principal.CONCOLOR4), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Principal.CONCOLOR4), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Principal.CONCOLOR4), Byte), Integer))
            End If
            If c.GetType().Name = "Button" Then
                c.Font = New System.Drawing.Font("Microsoft Sans Serif", Letra10, _
                                                 System.Drawing.FontStyle.Regular, _
                                                 System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(Principal.CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Principal.CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Principal.CONCOLOR3), Byte), Integer))
            End If
        Next
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' ASCII code 27 is the Escape key.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    Private Sub AsistenteUsuarios_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Styling runs first, then the user and company lists are filled.
        AsignarEventos(Me)
        CargarUsuarios()
        CargarEmpresas()
    End Sub


    ''' <summary>
    ''' Reads the users of the current company, Principal.EmpCodigo, and adds one display line per
    ''' user to ListBox1. The user's real password goes into PasswordsUsuarios in step with that
    ''' line.
    ''' </summary>
    Sub CargarUsuarios()
        Dim usuariosent As New sentUsuario.Usuario
        Dim Usuario, Password, Nivel As String
        Dim cont As Integer = 0
        Dim lector As SqlClient.SqlDataReader
        lector = usuariosent.TodosLosUsuarios(Contabilidad.Principal.EmpCodigo)
        Try
            Dim sw As Boolean = False
            While lector.Read
                sw = False
                Usuario = CStr(lector.Item("Descripcion"))
                Password = CStr(lector.Item("Password"))
                Nivel = CStr(lector.Item("Nivel"))
                ' Level codes 1, 2 and 3 become names; any other value is shown as it was read.
                Select Case Nivel
                    Case 1
                        Nivel = "Administrador"
                    Case 2
                        Nivel = "Supervisor"
                    Case 3
                        Nivel = "Operador"
                End Select

                ' The line has the form "name        #****** @Level"; for example, user "ana" at
                ' level 2 becomes "ana        #****** @Supervisor". Transferir parses exactly this
                ' layout, so the '#' and '@' markers must stay if the line is reformatted.
                ListBox1.Items.Add(Usuario.Trim + "        " + "#" + "******" + " " + "@" + Nivel.Trim)
                PasswordsUsuarios.Add(Password.Trim)
                cont += 1
            End While
        Finally
            ' The reader is closed and the count label updated even if reading stops with an
            ' error.
            lector.Close()
            Label1.Text = "Usuarios   " + CStr(cont)
        End Try
    End Sub


    ''' <summary>
    ''' Fills ListBox3 with company descriptions and ListBox4 with their codes in the same order, so
    ''' one index refers to the same company in both lists.
    ''' </summary>
    Sub CargarEmpresas()
        Dim empresasent As New SentEmpresa.Empresa
        Dim Descripcion, EmpCodigo, Predeterminada As String
        Dim cont As Integer = 0
        Dim lector As SqlClient.SqlDataReader
        lector = empresasent.TodosLasEmpresas()
        Try
            While lector.Read
                Descripcion = CStr(lector.Item("Descripcion"))
                EmpCodigo = CStr(lector.Item("Codigo"))
                ListBox3.Items.Add(Descripcion.Trim)
                ListBox4.Items.Add(EmpCodigo.Trim)
                cont += 1
            End While
        Finally
            lector.Close()
            Label2.Text = "Empresas  " + CStr(cont)
        End Try
    End Sub


    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        ' Keeps ListBox4 on the same index, so that ListBox4.SelectedItem is the code of the
        ' company chosen in ListBox3.
        ListBox4.SelectedIndex = ListBox3.SelectedIndex
    End Sub


    Private Sub cmdTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTransfer.Click
        Transferir()
    End Sub

    ''' <summary>
    ''' Copies the users selected in ListBox1 into the company chosen in ListBox3, after the user
    ''' confirms. For each user it rebuilds the name and level from the display line and takes the
    ''' password from PasswordsUsuarios.
    ''' </summary>
    Sub Transferir()
        ' In VB, Nothing compares equal to "", so having no company selected also falls through to
        ' the warning.
        If ListBox3.SelectedItem <> "" Then
            ' With no user selected, the method does nothing and shows no message.
            If ListBox1.SelectedItems.Count > 0 Then
                Dim frmMensaje As New frmMensaje
                frmMensaje.lblMensaje.Text = "Esta seguro de transferir los Usuarios a la Empresa " & _
                                              ListBox3.SelectedItem & "   "
                frmMensaje.ShowDialog()
                If frmMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then

                    Dim usuariosent As New sentUsuario.Usuario

                    Dim i, j, k As Integer, noAgrego As Boolean = False
                    Dim Cuenta, Usuario, Password, NivelW As String

                    ' SelectedItems(i) and SelectedIndices(i) describe the same entry, so i links
                    ' a display line to its stored password.
                    For i = 0 To ListBox1.SelectedItems.Count - 1
                        Cuenta = ""
                        Usuario = ""
                        Password = ""
                        NivelW = ""
                        j = 0
                        k = 0
                        Cuenta = CStr(ListBox1.SelectedItems(i))
                        Try
                            ' Characters before '#' are gathered into Usuario, characters between
                            ' '#' and '@' into Password, and the text after '@' into NivelW.
                            ' Tracing "ana        #****** @Supervisor" gives Usuario "ana" plus
                            ' padding, Password "****** " and NivelW "Supervisor". Any exception
                            ' here is ignored, and the parts are checked as they stand.
                            While j <= Len(Cuenta) - 1
                                If Cuenta.Substring(j, 1) = "#" Then
                                    k = j + 1
                                    While k <= Len(Cuenta) - 1
                                        If Cuenta.Substring(k, 1) = "@" Then
                                            NivelW = Cuenta.Substring(k + 1, Len(Cuenta) - k - 1)
                                            ' Leaves both loops at once, once the level has been
                                            ' found.
                                            GoTo sale
                                        Else
                                            Password = Password + Cuenta.Substring(k, 1)
                                        End If
                                        k += 1
                                    End While
                                End If
                                Usuario = Usuario + Cuenta.Substring(j, 1)
                                j += 1
                            End While
                        Catch ex As Exception

                        End Try
sale:
                        Cuenta = Usuario
                        ' A line with no '#' or no '@' leaves Password or NivelW empty, so it is
                        ' skipped.
                        If Cuenta <> "" And Password <> "" And NivelW <> "" Then
                            ' The parsed password is only the mask, so the real one is fetched by
                            ' the item's position in ListBox1.
                            Password = PasswordsUsuarios(ListBox1.SelectedIndices(i))
                            ' A user who already exists in the target company with this name and
                            ' password is skipped, and this does not count as a failure.
                            If usuariosent.ExisteUsuario(Cuenta.Trim, Password.Trim, CLng(ListBox4.SelectedItem)) = False Then
                                ' Level names go back to the codes 1, 2 and 3 that CargarUsuarios
                                ' decoded.
                                Select Case NivelW
                                    Case "Administrador"
                                        NivelW = CStr(1)
                                    Case "Supervisor"
                                        NivelW = CStr(2)
                                    Case "Operador"
                                        NivelW = CStr(3)
                                End Select
                                ' The new user is recorded against the logged-in user's code. A
                                ' return value of 0 marks the transfer as not added.
                                If usuariosent.Insertar(CLng(ListBox4.SelectedItem), Cuenta.Trim, Password.Trim, _
                                                     CInt(NivelW), CStr(Contabilidad.Principal.UsuCodigo)) = 0 Then noAgrego = True
                            End If
                        End If
                    Next
                    ' A single failed insert produces the failure message, even if other users
                    ' were inserted.
                    If noAgrego = False Then
                        Me.Mensaje("Usuarios transferidos correctamente")
                    Else
                        Me.Mensaje("No se han transferido los Usuarios")
                    End If
                End If
            End If
        Else
            ' Shown when no company is selected; focus moves to the company list so one can be
            ' chosen.
            Me.Mensaje("Debe seleccionar una empresa")
            ListBox3.Focus()
        End If
    End Sub

End Class
