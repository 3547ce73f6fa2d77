Imports System.Threading
Imports WinPopup
Imports MetroFramework
Partial Public Class MDIContabilidad2
    Inherits System.Windows.Forms.Form

    Private Sub COAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COAToolStripMenuItem.Click
        Dim obj As New frmCOA
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "COA"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else
            obj.Show()
            obj.Text = "Confrontación de Operaciones Autodeclaradas (C.O.A)"
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", obj.cmdGrabar, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If

    End Sub
    Private Sub TiposDeComprobanteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiposDeComprobanteToolStripMenuItem.Click
        Dim obj As New RangoTipoComprobante()
        obj.Show()
    End Sub
    Private Sub ResumenDeComprasMayoresYMenoresToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResumenDeComprasMayoresYMenoresToolStripMenuItem.Click

        Dim obj As New VentasContabilidad
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        obj.Show()
    End Sub
    Private Sub TiposDeGastosToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiposDeGastosToolStripMenuItem.Click
        Dim obj As New RangoTipoGasto
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "RangoTipoGasto"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else
            obj.Show()

            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", obj.cmdMostrar, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If


    End Sub
    Private Sub VerificarActualizacionesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerificarActualizacionesToolStripMenuItem.Click
        If Principal.UsuNivel = 1 Then
            Dim request As Net.HttpWebRequest
            Dim URLDownload As String = ""
            Dim LocalDownload As String = ""
            Dim Descargando As Boolean = False
            Try
                Me.Refresh()
                Cursor = Cursors.WaitCursor
                Enabled = False
                Try
                    request = Net.WebRequest.Create("http://descargas.example/sistema/")
                    request.KeepAlive = False
                    request.GetResponse()
                    If request.HaveResponse = False Then
                        MsgBox("No se pudo realizar la conección con el Servidor de actualizaciones." & vbNewLine & "Verfique si está conectado a Internet.", MsgBoxStyle.Information, "Update")
                        Exit Sub
                    End If
                Catch ex As Net.WebException
                    MsgBox("No se pudo realizar la conección con el Servidor de actualizaciones." & vbNewLine & "Verfique si está conectado a Internet.")
                    Exit Sub
                Finally
                    request.Abort()
                End Try

                Try
                    URLDownload = "http://descargas.example/sistema/Contabilidad.rar"
                    LocalDownload = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Contabilidad.rar"
                    request = Net.WebRequest.Create(URLDownload)
                    request.KeepAlive = True
                    request.GetResponse()
                    If request.HaveResponse Then
                        If MsgBox("Existen actualizaciones disponibles." & vbNewLine & "¿Desea descargar la actualización?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                            MsgBox("El sistema pasará al estado de espera hasta completar la descarga." & vbNewLine & "Este proceso puede tardar unos minutos.", MsgBoxStyle.Information, "Update")
                            Me.Refresh()

                            Me.WindowState = FormWindowState.Minimized
                            Descargando = True
                            Dim WC As New Net.WebClient
                            WC.DownloadFile(URLDownload, LocalDownload)
                            Me.WindowState = FormWindowState.Maximized
                            MsgBox("Descarga completada. Reinicie el sistema", MsgBoxStyle.Information)
                            Dim comando As String
                            Try
                                comando = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\UnRar" _
                                       & " e " & "-ep" & " " & "-o+" _
                                       & " " & """" & LocalDownload & """" & " " & "-x*.jpg"
                                Shell(comando, vbHide, False, -1)
                                End
                            Catch ex As Exception
                                MsgBox("No se pudo descomprimir el archivo", MsgBoxStyle.Information, "Sistema")
                            End Try
                        Else
                            Exit Sub
                        End If
                    Else
                        MsgBox("No existen actualizaciones disponibles")
                    End If
                Catch ex As Net.WebException
                    If Descargando Then
                        Me.WindowState = FormWindowState.Maximized
                        MsgBox("No se pudo completar la descarga de la actualización.", MsgBoxStyle.Information, "Update")
                    Else
                        MsgBox("No existen actualizaciones disponibles")
                    End If
                Finally
                    request.Abort()
                End Try
            Catch ex As Exception
            Finally
                Enabled = True
                Cursor = Cursors.Default
            End Try
        End If
    End Sub
    Private Sub SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem.Click
        Dim obj As New RangoSubDiarioVentasCobranzas
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "SubDiario de Ventas y Cobranzas"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else
            obj.Text = "SubDiario de Libro de Ventas y Cobranzas"
            obj.Show()
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", obj.cmdRango, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub
    Private Sub LibroDeComprasToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LibroDeComprasToolStripMenuItem2.Click
        Dim obj As New Hechauka211NuevaVersion
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "Hechauka 211"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else

            obj.Show()
            Dim cmdAbrir As New Button
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cmdAbrir, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")


        End If
    End Sub
    Private Sub LibroDeVentasToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LibroDeVentasToolStripMenuItem2.Click
        Dim obj As New Hechauka221
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "Hechauka 221"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else

            obj.Show()
            Dim cmdAbrir As New Button
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cmdAbrir, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")


        End If

    End Sub
    Private Sub RetencionesEnLaFuenteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RetencionesEnLaFuenteToolStripMenuItem.Click
        Dim obj As New Hechauka231NuevaVersion
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "Hechauka 231"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else

            obj.Show()
            Dim cmdAbrir As New Button
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cmdAbrir, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")


        End If

    End Sub
    Private Sub LibroDeComprasHechaukaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LibroDeComprasHechaukaToolStripMenuItem.Click
        Dim obj As New RangoLibroComprasIvaCOPIA
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "RangoLibroCompras"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else
            obj.Text = "Libro de Compras"
            obj.Show()
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", obj.cmdRango, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If

    End Sub
    Private Sub LibroDeVentasHechaukaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LibroDeVentasHechaukaToolStripMenuItem.Click
        Dim obj As New RangoLibroVentasIvaCOPIA
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "RangoLibroVentas"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else
            obj.Text = "Libro de Ventas"
            obj.Show()
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", obj.cmdRango, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem42_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OtrosMovimToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OtrosMovimToolStripMenuItem.Click
        Dim obj As New Verificacion()
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "Verificacion de Asientos"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else
            obj.Show()

            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", obj.cmdConsulta, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If
    End Sub
    Private Sub VentasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VentasToolStripMenuItem.Click
        Dim obj As New Verificacionventas()
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "Verificacion de Asientos"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else
            obj.Show()

            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", obj.cmdConsulta, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If
    End Sub
    Private Sub ComprasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComprasToolStripMenuItem.Click
        Dim obj As New VerificacionCompras()
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "Verificacion de Asientos"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else
            obj.Show()

            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", obj.cmdConsulta, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If
    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.WindowState = FormWindowState.Minimized
        Me.WindowState = FormWindowState.Maximized
        Timer2.Stop()

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.MdiChildren.Length = 0 Then
            Panel2.Visible = False
        Else
            Panel2.Visible = False
        End If

    End Sub



    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click


        Dim obj As New RES90Compras
        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "Resolución 90"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else

            Dim cmdAbrir As Button
            obj.Show()
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cmdAbrir, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If


    End Sub

    Private Sub VentasToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VentasToolStripMenuItem1.Click
        Dim obj As New RES90Ventas

        Me.IsMdiContainer = True
        obj.MdiParent = Me
        Principal.ModuloCodigo = "Resolución 90"
        If sentFuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, Principal.ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            obj.Dispose()
        Else

            Dim cmdAbrir As Button
            obj.Show()
            If sentFuncion.Otorgarpermisos_reportes(Principal.ModuloCodigo, Principal.NumSistemas, Principal.UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cmdAbrir, Principal.EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If
    End Sub
End Class
