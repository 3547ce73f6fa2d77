Imports System
Imports Funcion
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MetroFramework
Imports MetroFramework.Components
Imports MetroFramework.Controls
Imports MetroFramework.Styles
Imports MetroFramework.Interfaces
Imports MetroFramework.Drawing
Imports MetroFramework.Forms
Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form

    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Dim form As New RangoTipoGasto
        Dim Ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "RangoTipoGasto"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            Ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", form.cmdMostrar, EmpCodigo)
            If Ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub


    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        If UsuNivel <> 1 Then
            Exit Sub
        End If
        Dim request As System.Net.HttpWebRequest
        Dim WC As System.Net.WebClient

        Dim ArchivoUrl As String = ""
        Dim ArchivoLocal As String = ""
        Dim Descargando As Boolean = False

        Try
            Me.Refresh()
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False
            Dim strcommand As String

            Try
                request = System.Net.WebRequest.Create("http://archivos.actualizaciones.example/sistema/")
                request.KeepAlive = False
                request.GetResponse()

                If request.HaveResponse = False Then
                    MsgBox("No se pudo realizar la conección con el Servidor de actualizaciones." & vbCrLf & _
                    "Verfique si está conectado a Internet.", _
                    MsgBoxStyle.Information, "Update")
                    Exit Sub
                End If
            Catch wex As System.Net.WebException
                MsgBox("No se pudo realizar la conección con el Servidor de actualizaciones." & vbCrLf & _
                        "Verfique si está conectado a Internet.")
                Exit Sub
            Finally
                request.Abort()
            End Try

            Try
                ArchivoUrl = "http://archivos.actualizaciones.example/sistema/Contabilidad.rar"
                ArchivoLocal = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\Contabilidad.rar"

                request = System.Net.WebRequest.Create(ArchivoUrl)
                request.KeepAlive = True
                request.GetResponse()
                If request.HaveResponse = True Then
                    If MsgBox("Existen actualizaciones disponibles." & vbCrLf & _
                                        "¿Desea descargar la actualización?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        MsgBox("El sistema pasará al estado de espera hasta completar la descarga." & vbCrLf & _
                        "Este proceso puede tardar unos minutos.", _
                        MsgBoxStyle.Information, "Update")
                        Me.Refresh()
                        Me.WindowState = FormWindowState.Minimized
                        Descargando = True
                        WC = New System.Net.WebClient
                        WC.DownloadFile(ArchivoUrl, ArchivoLocal)
                        Me.WindowState = FormWindowState.Maximized
                        MsgBox("Descarga completada. Reinicie el sistema", MsgBoxStyle.Information)


                        Try
                            strcommand = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\UnRar e -ep -o+ """ & ArchivoLocal & """ -x*.jpg"
                            Shell(strcommand, vbHide)
                            End
                        Catch exc As Exception
                            MsgBox("No se pudo descomprimir el archivo", MsgBoxStyle.Information, "Sistema")
                        End Try

                    Else
                        Exit Sub
                    End If
                Else
                    MsgBox("No existen actualizaciones disponibles")
                End If
            Catch wex As System.Net.WebException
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
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        Dim Ok As Boolean
        Dim form As New RangoSubDiarioVentasCobranzas
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "SubDiario de Ventas y Cobranzas"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Text = "SubDiario de Libro de Ventas y Cobranzas"
            form.Show()
            Ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", form.cmdRango, EmpCodigo)
            If Ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem37.Click
        Dim form As New Hechauka211NuevaVersion
        Dim ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "Hechauka 211"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            Dim Boton As New Button
            ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Boton, EmpCodigo)
            If ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
        Dim form As New Hechauka221
        Dim ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "Hechauka 221"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            Dim Boton As New Button
            ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Boton, EmpCodigo)
            If ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem39.Click
        Dim form As New Hechauka231NuevaVersion
        Dim ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "Hechauka 231"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            Dim Boton As New Button
            ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Boton, EmpCodigo)
            If ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem40.Click
        Dim form As New RangoLibroComprasIvaCOPIA
        Dim Ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Text = "Libro de Compras"
            form.Show()
            Ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", form.cmdRango, EmpCodigo)

            If Ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        Dim form As New RangoLibroVentasIvaCOPIA
        Dim Ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "RangoLibroVentas"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Text = "Libro de Ventas"
            form.Show()
            Ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", form.cmdRango, EmpCodigo)


            If Ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem42.Click

    End Sub
#Region " MODULO VERIFICACION"
    Private Sub MenuItem45_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem45.Click
        Dim form As New Verificacion
        Dim ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "Verificacion de Asientos"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", form.cmdConsulta, EmpCodigo)
            If ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem44_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem44.Click
        Dim form As New Verificacionventas
        Dim ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "Verificacion de Asientos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", form.cmdConsulta, EmpCodigo)
            If ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub


    Private Sub MenuItem43_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem43.Click
        Dim form As New VerificacionCompras
        Dim ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "Verificacion de Asientos"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", form.cmdConsulta, EmpCodigo)
            If ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem47_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem47.Click
        Dim form As New RES90Compras
        Dim ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "Resolución 90"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Nothing, EmpCodigo)
            If ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem48_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem48.Click
        Dim form As New RES90Ventas
        Dim ok As Boolean
        IsMdiContainer = True
        form.MdiParent = Me
        ModuloCodigo = "Resolución 90"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            form.Dispose()
        Else
            form.Show()
            ok = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Nothing, EmpCodigo)
            If ok = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If

    End Sub
#End Region

    Private Sub MenuAgrupadorClientes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuAgrupadorClientes.Click

    End Sub

    Private Sub MenuProcesos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuProcesos.Click
    End Sub

End Class
