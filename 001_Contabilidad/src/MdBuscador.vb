' Shows a modal grid search over a database table and copies the chosen row into public module
' fields. Buscar_Tabla puts the table and column names in CodigoBus, NumCodigoBus, DescripcionBus
' and NombreTablaBus, and puts the title, filter and grouping options on the form. After the call
' returns, callers read Campo_clave_tablas and the other fields below.
Imports System.Data.SqlClient
Imports Funcion.Configuracion
Module MdBuscador
    ''' <summary>
    ''' These fields hold the result of the most recent search only. Each call to Buscar_Tabla
    ''' overwrites them, so read them right after the call.
    ''' </summary>
    Public Campo_clave_tablas As String
    Public Campo_numero_tablas As String
    Public Campo_descripcion_tablas As String
    Public Campo1_clave As String
    Public Campo2_clave As String
    Public Campo3_clave As String
    Public Campo4_clave As String


    Public Sub Buscar_Tabla(ByVal nombre_tabla As String, _
                            ByVal nombre_campo_descripcion As String, _
                            ByVal nombre_campo_codigo As String, _
                            ByVal nombre_campo_numcodigo As String, _
                            Optional ByVal Titulo_Buscador As String = "", _
                            Optional ByVal sentencia_where As String = "", _
                            Optional ByVal group_by As String = "", _
                            Optional ByVal having As String = "", _
                            Optional ByVal opCampo1 As String = "", _
                            Optional ByVal opCampo1Text As String = "", _
                            Optional ByVal opCampo2 As String = "", _
                            Optional ByVal opCampo2Text As String = "", _
                            Optional ByVal opCampo3 As String = "", _
                            Optional ByVal opCampo3Text As String = "", _
                            Optional ByVal opCampo4 As String = "", _
                            Optional ByVal opCampo4Text As String = "",
                            Optional ByVal PrimerasPalabras As String = ""
                            )

        Dim frm As New BuscadoresGrilla
        ' The integer 0 is converted to the string "0". Each field is reset before the dialog
        ' opens, so a cancelled search leaves "0" in it rather than the previous result.
        Campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0
        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        frm.Titulo_Buscador = Titulo_Buscador
        frm.sentencia_where = sentencia_where
        frm.group_by = group_by
        frm.having = having
        frm.opCampo1 = opCampo1
        frm.opCampo2 = opCampo2
        frm.opCampo3 = opCampo3
        frm.opCampo4 = opCampo4
        frm.opCampo1Text = opCampo1Text
        frm.opCampo2Text = opCampo2Text
        frm.opCampo3Text = opCampo3Text
        frm.opCampo4Text = opCampo4Text
        frm.PrimerasPalabras = PrimerasPalabras
        ' ShowDialog blocks until the user closes the form, so the result check below runs only
        ' after a choice or a cancel.
        frm.ShowDialog()
        ' Any result other than OK keeps the "0" defaults set above.
        If frm.DialogResult = DialogResult.OK Then
            With frm.ResultadoBusqueda
                Campo_clave_tablas = .CodigoBuscar
                Campo_numero_tablas = .NumeroBuscar
                Campo_descripcion_tablas = .DescripcionBuscar
                Campo1_clave = .Campo1
                Campo2_clave = .Campo2
                Campo3_clave = .Campo3
                Campo4_clave = .Campo4
            End With
        End If
        ' The form is disposed only after ResultadoBusqueda has been copied, because the results
        ' are read from the form.
        frm.Dispose()

    End Sub

End Module
