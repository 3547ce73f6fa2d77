' Imports a chart of accounts into a chosen model, either from an encoded .gr text file or from a
' dBase CTA010 table. Leer picks the file and sets QueArchivo; for a .gr file it decodes and
' parses the content into the shared strTemp buffer and Cantidad, so it must run before
' cmdImportar_Click. That handler confirms with the user and dispatches to ImportarLeer, which
' sends one SQL Server batch of INSERT statements into PLANES, or to Importar, which reads the DBF
' over ODBC, normalizes each account code and inserts rows through sentPlanes. Load styles the
' controls and restores window state and gradient colors from an XML settings file, which Closing
' writes back.
Imports System.Data.SqlClient
Imports System.Data.Odbc

Public Class Importador
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Supplies AppPath, from which Load derives the default folder shown in TextBox1.
    ''' </summary>
    Private sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' Folder used as the dBase DBQ. Load sets it from the application path, and cmdImportar_Click
    ''' and cmdCount_Click overwrite it with the folder part of TextBox1 before Importar or the
    ''' count query reads it.
    ''' </summary>
    Dim Direccion As String
    ''' <summary>
    ''' Color names captured by ColorChanged; Importador_Closing writes Color1 and Color2 back under
    ''' the ImportarPlanColor1 and ImportarPlanColor2 keys.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Provides the model list bound in cargarModelo and the per-row Insertar used by Importar.
    ''' </summary>
    Dim sentPlanes As New sentPlanes.Planes
    Dim sentCadena As New Funcion.Cadenas
    ''' <summary>
    ''' Flat buffer of the fields Leer splits out of a .gr file, in file order across all lines;
    ''' ImportarLeer consumes it in groups of five. Its upper bound of 999999 gives 1,000,000 slots.
    ''' </summary>
    Dim strTemp(999999) As String
    ''' <summary>
    ''' Number of filled slots in strTemp, which is also the index of the next free one; Leer resets
    ''' it to 0 only after a valid header has been found.
    ''' </summary>
    Dim strTempId As Integer = 0
    ''' <summary>
    ''' Source kind chosen in Leer: 1 for a .gr file, 2 for a DBF. cmdImportar_Click and
    ''' cmdCount_Click branch on it.
    ''' </summary>
    Dim QueArchivo As Integer = 1
    ''' <summary>
    ''' Count of lines after the header in the last .gr file read, including lines that held no
    ''' delimiter.
    ''' </summary>
    Dim Cantidad As Long
    Dim NombreArchivo As String

    ''' <summary>
    ''' Status and error messages of this form are shown through this popup control.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        'Procedimiento que me despliega un mensaje right bottom de Windows
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub CmdAbrir1_Click(sender As Object, e As System.EventArgs) Handles CmdAbrir1.Click
        Leer()
    End Sub
    ''' <summary>
    ''' Lets the user pick the source. For a .gr file it decodes the whole file, checks the header
    ''' and fills strTemp and Cantidad; for a DBF it only records the path and leaves the row count
    ''' to cmdCount_Click.
    ''' </summary>
    Public Sub Leer()
        Dim linea As String
        Dim lc As String
        Dim i As Short
        Dim salida As String = ""
        Dim vCar As Short
        Dim sTemp As Long = 0
        Dim h As Long
        Dim p As Integer
        Dim Buscar As String
        Dim Semilla As String
        Dim classF As New Funcion.Sistema
        Dim Dir As String = classF.AppPath(False)

        ' FilterIndex follows this order: 1 selects the .gr branch below, 2 the DBF branch.
        OpenFileDialog1.Filter = "PrivaLor GR (*.gr)|*.gr|Tablas FOX (*.dbf)|*.dbf"

        OpenFileDialog1.ShowDialog()
        ' An empty FileName means no file was chosen, which ends in the message at the bottom.
        If Not OpenFileDialog1.FileName = "" Then
            If OpenFileDialog1.FilterIndex = 1 Then
                QueArchivo = 1
                TextBox1.Text = OpenFileDialog1.FileName
                Try
                    ' In Input mode each Input call reads the next delimited numeric value from
                    ' the file into the Short vCar.
                    FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)
                    Semilla = "93"
                    If Semilla = "" Then Exit Sub
                    ' Each value read is XORed with this seed and turned into one character with
                    ' Chr, so the decoded text grows by one character per value.
                    i = CShort(Semilla)
                    Do Until EOF(1) 'Cargar el archivo en memoria y traducirlo
                        Input(1, vCar)
                        lc = Chr(vCar Xor i)
                        salida = salida & lc
                    Loop
                    FileClose(1)
                    Dim objE As Object
                    ' FileSystemObject is late-bound here only to test for a leftover temp.gr,
                    ' which is deleted before being rewritten.
                    objE = CreateObject("Scripting.FileSystemObject")
                    If objE.FileExists(Dir & "\temp.gr") = True Then
                        System.IO.File.Delete(Dir & "\temp.gr")
                    End If
                    SaveFileDialog1.FileName = Dir & "\temp.gr"
                    ' RichTextBox1 is hidden in Load and serves only as a buffer for the decoded
                    ' text.
                    RichTextBox1.Text = salida
                    If Not SaveFileDialog1.FileName = "" Then
                        FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output)
                        ' Writing the decoded text to temp.gr and reading it back lets LineInput
                        ' split it into lines.
                        PrintLine(1, RichTextBox1.Text)
                        FileClose(1)
                    End If
                    RichTextBox1.Text = ""
                    FileOpen(2, Dir & "\temp.gr", OpenMode.Input)
                    Dim CabeceraOK As Boolean = False
                    ' Lines before the header marker are skipped; a blank line met first, or
                    ' reaching the end without the marker, rejects the file. Exit Sub still runs
                    ' the Finally block, which closes both files and deletes temp.gr.
                    Do Until EOF(2)
                        linea = LineInput(2)
                        If linea.Trim = "" Then
                            Mensaje("El Archivo PrivaLor GR seleccionado está corrupto")
                            Exit Sub
                        End If
                        If linea = "#@PLANDECUENTAS#@" Then
                            CabeceraOK = True
                            Exit Do
                        End If
                    Loop
                    If Not CabeceraOK = True Then
                        Mensaje("El archivo no es un Plan de Cuentas")
                        Exit Sub
                    End If
                    strTempId = 0
                    Cantidad = 0
                    ' Each remaining line is split on the @k@ delimiter. sTemp counts the
                    ' characters of the current field and p - 3 is its start index.
                    Do Until EOF(2)
                        Dim CodigoCuentaMod As String = ""
                        Dim Numplancuentamod As String = ""
                        Dim DesplancuentaMod As String = ""
                        Dim Asentablemod As String = ""
                        Dim NivelCuentaMod As String = ""
                        linea = LineInput(2)
                        p = 3
                        sTemp = 0
                        ' Example with "A@k@BC@k@": at h = 1 the field "A" (start 0, length 1) is
                        ' stored, p becomes 7 and h jumps to 4, then Next moves it to 5 while
                        ' sTemp restarts at 1 for the skipped "B"; at h = 6 "BC" (start 4, length
                        ' 2) is stored. Text after the last @k@ is never stored, so each field
                        ' must end with the delimiter.
                        For h = 0 To Len(linea) - 3
                            If linea.Substring(h, 3) = "@k@" Then
                                Buscar = linea.Substring(p - 3, CInt(sTemp))
                                strTemp(strTempId) = Buscar
                                p = h + 6
                                h = h + 3
                                strTempId = strTempId + 1
                                sTemp = 0
                            End If
                            sTemp = sTemp + 1
                        Next
                        ' Cantidad counts lines while strTempId counts fields; ImportarLeer reads
                        ' the fields back five at a time, so each line is expected to carry five.
                        Cantidad = Cantidad + 1
                    Loop
                    TextBox4.Text = Cantidad
                    Me.Mensaje("Se procesaron " & Cantidad & " Lineas")
                Catch
                    Me.Mensaje("Se ha producido un error abriendo el archivo.")
                Finally
                    Try
                        ' Errors while closing the file numbers or deleting temp.gr are swallowed.
                        FileClose(1, 2)
                        System.IO.File.Delete(Dir & "\temp.gr")
                    Catch ex As Exception

                    End Try
                End Try
            Else
                ' For a DBF only the path is kept; the row count appears when cmdCount_Click is
                ' pressed.
                TextBox1.Text = OpenFileDialog1.FileName
                TextBox4.Text = 0
                QueArchivo = 2
            End If
        Else
            Me.Mensaje("No ha seleccionado ningún archivo PrivaLor GR válido")
        End If
    End Sub
    ''' <summary>
    ''' Builds today's date as dd/MM/yyyy from three separate Format calls.
    ''' </summary>
    Private Function funFecha() As String
        Dim res As String
        res = Format(Now, "dd")
        res = res & "/" & Format(Now, "MM")
        res = res & "/" & Format(Now, "yyyy")
        funFecha = res
    End Function
    ''' <summary>
    ''' Refresh makes OnPaintBackground redraw the gradient with the changed color.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        'set the form's background

        Me.Refresh()
        ' Color names are kept so that the Closing handler can write them to ElriVo.xml.
        ' Configuraciones restores them with ColorDesdeNombre.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name

    End Sub
    ''' <summary>
    ''' Paints the client area as a diagonal gradient from TopLeftColor to BottomRightColor instead
    ''' of a flat background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        'This allows the form background to be set
        Dim myBrush As System.Drawing.Drawing2D.LinearGradientBrush

        ' An empty client rectangle, as when the form is minimized, makes the LinearGradientBrush
        ' constructor throw; the empty Catch then skips painting, and Finally disposes the brush
        ' only if it was created.
        Try
            myBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not myBrush Is Nothing Then
                myBrush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Called from Load before Texto, which refills TextBox2 and TextBox3 with the current company.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
    End Sub
    Public Sub Texto()
        cmdImportar.Text = "&Importar"
        Label1.Text = "Dirección del DBF"
        Label2.Text = "Código de la Empresa"
        Label3.Text = "Descripción de la Empresa"
        Label4.Text = "Cantidad de Registros en el Archivo"
        Label5.Text = "Modelo"


        ' Company code and description are taken from Principal.
        TextBox2.Text = Principal.EmpCodigo
        TextBox3.Text = Principal.EmpDescripcion
    End Sub
    ''' <summary>
    ''' Restores window state and gradient colors from the settings file; keys that are absent leave
    ''' the designer values in place.
    ''' </summary>
    Public Sub Configuraciones()

        Dim fileXML As System.IO.FileInfo
        Dim documentoXml As System.Xml.XmlDocument
        Dim xNode As System.Xml.XmlNode
        Dim carpeta As String
        Dim Ruta As String
        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        Ruta = ensamblado.Location
        carpeta = Ruta
        carpeta = System.IO.Path.GetDirectoryName(Ruta)
        ' Settings live in ElriVo.xml beside the executing assembly, under configuration/Usuario
        ' as add elements with key and value.
        fileXML = New System.IO.FileInfo(carpeta & "\ElriVo.xml")
        documentoXml = New System.Xml.XmlDocument
        documentoXml.Load(fileXML.FullName)
        ' Only add elements are read. ImportarPlan = "1" maximizes the form, and any other value
        ' restores it to normal.
        For Each xNode In documentoXml.Item("configuration").Item("Usuario")
            If xNode.Name = "add" Then
                If xNode.Attributes.GetNamedItem("key").Value = "ImportarPlan" Then
                    If xNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If xNode.Attributes.GetNamedItem("key").Value = "ImportarPlanColor1" Then
                    ' Color names stored by Importador_Closing are turned back into colors by
                    ' ColorDesdeNombre.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If xNode.Attributes.GetNamedItem("key").Value = "ImportarPlanColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: the same add elements are updated in place with the current window
    ''' state and Color1/Color2, and the file is saved. Keys missing from the file are not created.
    ''' </summary>
    Private Sub Importador_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim fileXML As System.IO.FileInfo
        Dim documentoXml As System.Xml.XmlDocument
        Dim xNode As System.Xml.XmlNode
        Dim carpeta As String
        Dim Ruta As String
        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        Ruta = ensamblado.Location
        carpeta = Ruta
        carpeta = System.IO.Path.GetDirectoryName(Ruta)
        fileXML = New System.IO.FileInfo(carpeta & "\ElriVo.xml")
        documentoXml = New System.Xml.XmlDocument
        documentoXml.Load(fileXML.FullName)
        For Each xNode In documentoXml.Item("configuration").Item("Usuario")
            If xNode.Name = "add" Then
                If xNode.Attributes.GetNamedItem("key").Value = "ImportarPlan" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        xNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If xNode.Attributes.GetNamedItem("key").Value = "ImportarPlanColor1" Then
                    xNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xNode.Attributes.GetNamedItem("key").Value = "ImportarPlanColor2" Then
                    xNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        documentoXml.Save(fileXML.FullName)
    End Sub
    ''' <summary>
    ''' Binds the model list. CODMODELO becomes SelectedValue, which Importar and ImportarLeer store
    ''' as the model code and which cmdImportar_Click rejects when it is 0.
    ''' </summary>
    Public Sub cargarModelo()
        comboModelo.DataSource = sentPlanes.ComBoBoxModelo().Tables("Table")
        comboModelo.DisplayMember = "DESMODELO"
        comboModelo.ValueMember = "CODMODELO"
    End Sub
    ''' <summary>
    ''' Applies fonts and colors from Principal to the direct children of elControl and attaches
    ''' Salir to their KeyPress. The loop does not descend into containers, so controls inside a
    ''' GroupBox keep their own styling.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim objFun As New Funcion.Funcion
        Dim TAMANO1 As Single
        Dim TAMANO2 As Single
        Dim TAMANO3 As Single
        Dim TAMANO4 As Single
        Dim unControl As System.Windows.Forms.Control
        ' Each configured size is raised by a quarter point before use.
        TAMANO1 = CDbl(Principal.TAMANO1) + 0.25
        TAMANO2 = CDbl(Principal.TAMANO2) + 0.25
        TAMANO3 = CDbl(Principal.TAMANO3) + 0.25
        TAMANO4 = CDbl(Principal.TAMANO4) + 0.25

        For Each unControl In elControl.Controls
            AddHandler unControl.KeyPress, AddressOf Salir

            ' Matching is by exact type name, so TxtConta is recognized by its class name and a
            ' subclass with another name is left unstyled. Inputs get size 1 and color 1, labels
            ' and group boxes size 2 and color 2, check boxes size 1 with color 4, and buttons
            ' size 3 and color 3.
            If unControl.GetType().Name = "TextBox" Or unControl.GetType().Name = "RadioButton" Or unControl.GetType().Name = "TxtConta" Or unControl.GetType().Name = "ComboBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", TAMANO1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The three objFun calls supply the red, green and blue arguments of FromArgb from
                ' the same CONCOLOR setting.
                unControl.ForeColor = Color.FromArgb(objFun.ColorRed(Principal.CONCOLOR1), objFun.ColorGreen(Principal.CONCOLOR1), objFun.ColorBlue(Principal.CONCOLOR1))
            End If
            If unControl.GetType().Name = "Label" Or unControl.GetType().Name = "GroupBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", TAMANO2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFun.ColorRed(Principal.CONCOLOR2), objFun.ColorGreen(Principal.CONCOLOR2), objFun.ColorBlue(Principal.CONCOLOR2))
            End If
            If unControl.GetType().Name = "CheckBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", TAMANO1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFun.ColorRed(Principal.CONCOLOR4), objFun.ColorGreen(Principal.CONCOLOR4), objFun.ColorBlue(Principal.CONCOLOR4))
            End If
            If unControl.GetType().Name = "Button" Then
                unControl.Font = New Font("Microsoft Sans Serif", TAMANO3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFun.ColorRed(Principal.CONCOLOR3), objFun.ColorGreen(Principal.CONCOLOR3), objFun.ColorBlue(Principal.CONCOLOR3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Closes the form on Esc (key code 27) from any control wired by AsignarEventos.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Styling and clearing come before Texto fills the company fields, and the default folder is
    ''' computed before Configuraciones and cargarModelo run.
    ''' </summary>
    Private Sub Importador_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        RichTextBox1.Visible = False
        Me.AsignarEventos(Me)
        Me.Limpiar()


        Me.Texto()
        Direccion = sentSistema.AppPath(False)
        Try
            Dim Cadena As String
            ' A path ending in "bin" loses those three letters and the separator before them, e.g.
            ' "C:\app\bin" becomes "C:\app". A path shorter than three characters makes Substring
            ' throw; the Catch ignores it and Finally still shows Direccion.
            Cadena = Direccion.Substring(Direccion.Length - 3, 3)
            If Cadena = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception

        Finally
            TextBox1.Text = Direccion
        End Try
        Configuraciones()
        cargarModelo()
        ' TxtConta1 stays hidden; Importar uses it only to derive each account's level.
        TxtConta1.Visible = False
    End Sub
    ''' <summary>
    ''' Validates the model and the source, asks for confirmation, then dispatches to Importar for a
    ''' DBF or ImportarLeer for a .gr file. The button stays disabled while the import runs.
    ''' </summary>
    Private Sub cmdImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportar.Click
        Dim i As Long
        Dim Carpeta As String


        i = Len(TextBox1.Text.Trim)
        ' This scans back to the last path separator ("\" on Windows, "/" here) and keeps the text
        ' before it. For example, "C:\datos\CTA010.DBF" becomes "C:\datos", which serves as DBQ,
        ' the dBase folder.
        Do While i >= 0
            If TextBox1.Text.Substring(i - 1, 1) <> IO.Path.DirectorySeparatorChar Then
                Carpeta = TextBox1.Text.Substring(0, i - 1)
            Else
                Carpeta = TextBox1.Text.Substring(0, i - 1)
                i = -1
            End If
            i = i - 1
        Loop
        ' Importar reads Direccion as the dBase folder; ImportarLeer does not use it.
        Direccion = Carpeta

        If comboModelo.SelectedValue = 0 Then
            Me.Mensaje("Debe elegir un modelo")
            comboModelo.Focus()
            Exit Sub
        End If


        ' Only a QueArchivo of 1 or 2 may continue; both empty branches fall through to the
        ' confirmation.
        If QueArchivo = 1 Then

        Else
            If QueArchivo = 2 Then
            Else
                Me.Mensaje("No ha seleccionado ningún archivo")
                Exit Sub
            End If
        End If
        Dim myFrmO As New frmMensaje
        myFrmO.lblMensaje.Text = "Desea importar el plan de cuentas desde la dirección " & TextBox1.Text.Trim & "?"
        myFrmO.ShowDialog()
        ' Only a Yes answer starts an import; after either answer the dialog is disposed and the
        ' button re-enabled.
        If myFrmO.DialogResult = Windows.Forms.DialogResult.Yes Then
            cmdImportar.Enabled = False
            If QueArchivo = 2 Then
                Importar()
            End If
            If QueArchivo = 1 Then
                ImportarLeer()
            End If
        End If
        myFrmO.Dispose()
        cmdImportar.Enabled = True

    End Sub
    ''' <summary>
    ''' Reads CTA010 from the dBase folder in code order, turns each CODIGOCTA into the system code
    ''' format and inserts it into the chosen model through sentPlanes.Insertar, one call per row.
    ''' </summary>
    Sub Importar()
        Dim sql As String
        Dim TipoCuenta As Integer
        Dim asentable As Integer
        Dim comando As OdbcCommand
        Dim reader As OdbcDataReader
        Dim cnn As OdbcConnection

        Dim codigocta As String
        Dim codigoctaSistema As String
        Dim CuentaSistema As String
        Dim Imputable As String
        Dim desicta As String

        Dim EstadosRubro As Long

        Dim BaseDatosDBF As String
        Dim MyConnectionString As String

        EstadosRubro = CType(comboModelo.SelectedValue, Long)
        BaseDatosDBF = Direccion

        ' DBQ names a folder; the table CTA010 is looked up as a file inside it.
        MyConnectionString = "Driver={Microsoft dBase Driver (*.dbf)};" &
                         "DBQ=" + BaseDatosDBF

        cnn = New OdbcConnection(MyConnectionString)

        sql = "SELECT CODIGOCTA, DESCRIPCTA, IMPUTABLE, NIVEL, subcuenta FROM CTA010 ORDER BY CODIGOCTA"


        cnn.Open()
        Try
            comando = New OdbcCommand(sql, cnn)
            reader = comando.ExecuteReader()
            Try
                While reader.Read

                    codigocta = CStr(reader("CODIGOCTA"))
                    ' A zero is inserted after the first character, e.g. "101000000000" becomes
                    ' "1001000000000"; the group checks below count from the right end of this
                    ' widened code.
                    codigocta = codigocta.Insert(1, "0")
                    Dim lencod As Long
                    lencod = Len(codigocta)

                    Dim largoMinimo As Integer = 0


                    ' largoMinimo becomes the shortest length the trimming below may stop at. It is set
                    ' by the last group, read from the right end, that holds a nonzero value.
                    If codigocta.Substring(codigocta.Length - 9, 2) > 0 Then
                        largoMinimo = 3
                    End If

                    ' These substrings compare with 0 through VB's implicit numeric conversion, so
                    ' "02" counts as nonzero and "00" does not.
                    If codigocta.Substring(codigocta.Length - 7, 2) > 0 Then
                        largoMinimo = 5
                    End If

                    If codigocta.Substring(codigocta.Length - 5, 2) > 0 Then
                        largoMinimo = 7
                    End If

                    If codigocta.Substring(codigocta.Length - 3, 3) > 0 Then
                        largoMinimo = 10
                    End If


                    ' A code whose last digit or last three-digit group is nonzero is kept whole;
                    ' otherwise trailing zeros are trimmed. Example: "1001020000000" has only the
                    ' group at Length - 9 nonzero, so largoMinimo is 3 and trimming stops at the
                    ' "2", giving "100102".
                    If codigocta.Substring(lencod - 1, 1) <> 0 Or codigocta.Substring(codigocta.Length - 3, 3) > 0 Then
                        codigoctaSistema = codigocta
                    Else
                        ' Trailing zeros are dropped until a nonzero digit is found or the length
                        ' reaches largoMinimo. For example, "1010000000000" has every group zero, so it
                        ' trims to "101".
                        Do While (lencod > largoMinimo)
                            ' Each zero found at position lencod - 1 is cut off by keeping the
                            ' first lencod - 1 characters; the first nonzero digit sets lencod to
                            ' -1, which ends the loop.
                            If codigocta.Substring(lencod - 1, 1) = 0 Then
                                codigoctaSistema = codigocta.Substring(0, lencod - 1)
                            Else
                                lencod = -1
                            End If
                            lencod = lencod - 1
                        Loop
                    End If

                    ' The hidden TxtConta1 is reset and loaded with the trimmed code; its
                    ' NivelCuenta then supplies the account level passed to Insertar.
                    TxtConta1.Reset = True
                    TxtConta1.Text = codigoctaSistema
                    TxtConta1.SetText(TxtConta1.Text)
                    CuentaSistema = TxtConta1.Cuenta

                    Imputable = CStr(reader("IMPUTABLE"))
                    Imputable = Imputable.Trim

                    ' IMPUTABLE "N" gives account type 0 and any other value gives 1; asentable is
                    ' always sent as 0.
                    If Imputable = "N" Then
                        TipoCuenta = 0
                    Else
                        TipoCuenta = 1
                    End If
                    asentable = 0


                    desicta = CStr(reader("DESCRIPCTA"))
                    Dim apostro As Integer
                    apostro = 0
                    apostro = desicta.IndexOf("'")
                    ' Apostrophes in the description become spaces before it is passed on.
                    desicta = desicta.Replace("'", " ")

                    ' The code is passed as a number via CLng, and the level goes through Str and
                    ' back through CInt.
                    sentPlanes.Insertar(CInt(EstadosRubro), CLng(codigoctaSistema), desicta, TipoCuenta,
                                        CInt(Str(TxtConta1.NivelCuenta)), asentable, Principal.UsuCodigo, "#LINEA")

                End While
            Catch
                ' The first failing row ends the loop with a single message; the reader is still
                ' closed in Finally.
                Me.Mensaje("Ocurrio un error al importar el plan de cuentas")
            Finally

                reader.Close()
            End Try
        Finally
        End Try
        cnn.Close()

    End Sub
    ''' <summary>
    ''' Turns the fields Leer stored in strTemp into one batch of INSERT statements for PLANES and
    ''' sends it with a single Funcion.Insertar call, whose Boolean result picks the message.
    ''' </summary>
    Public Sub ImportarLeer()
        Dim sql As String = ""
        Dim Funcion As New Funcion.Funcion
        Dim connectionUpd As New SqlConnection
        Dim objBD As BD.ABD = New BD.ABD
        connectionUpd = objBD.Abrir()
        Dim maximo As Long
        maximo = Funcion.MaximoMas1("CODPLANCUENTAMOD", "PLANES", connectionUpd)

        Dim Inserciones As String = "INSERT INTO PLANES(CODPLANCUENTAMOD, CODMODELO, NUMPLANCUENTAMOD, DESPLANCUENTAMOD, TIPOCUENTAMOD, ASENTABLEMOD, NIVELCUENTAMOD, SUBCUENTAMOD, USUGRA, FECGRA)  "
        ' Decremented once because the loop increments before each row: if MaximoMas1 returns 51,
        ' the rows get 51, 52 and so on.
        maximo = maximo - 1

        ' Fields are taken five at a time in file order and land, by position, in
        ' NUMPLANCUENTAMOD, DESPLANCUENTAMOD, TIPOCUENTAMOD, ASENTABLEMOD and NIVELCUENTAMOD.
        For i As Long = 0 To strTempId - 1 Step 5
            Dim CodigoCuentaMod As String = strTemp(i)
            Dim Numplancuentamod As String = strTemp(i + 1)
            Dim DesplancuentaMod As String = strTemp(i + 2)
            Dim Asentablemod As String = strTemp(i + 3)
            Dim NivelCuentaMod As String = strTemp(i + 4)
            ' In VB a string equals Nothing when it is empty, so groups with an empty or missing
            ' first field are skipped and consume no id.
            If CodigoCuentaMod <> Nothing Then
                maximo = maximo + 1
                sql = sql & Inserciones & vbNewLine
                ' Single quotes are doubled for the SQL literals, only the first field is trimmed,
                ' SUBCUENTAMOD is fixed at 0 and FECGRA comes from the server's GETDATE().
                sql = sql & " VALUES ('" & maximo & "', '" & comboModelo.SelectedValue & "', '" & Replace(CodigoCuentaMod.Trim, "'", "''") & "','" & Replace(Numplancuentamod, "'", "''") & "', '" & Replace(DesplancuentaMod, "'", "''") & "', '" & Replace(Asentablemod, "'", "''") & "', '" & Replace(NivelCuentaMod, "'", "''") & "', 0,'" & Principal.UsuCodigo & "', GETDATE())" & vbNewLine
            End If
        Next

        If Funcion.Insertar(sql) Then
            Me.Mensaje("Se ha importado correctamente el Plan de Cuentas")
        Else
            Me.Mensaje("Ha ocurrido un error al grabar las cuentas en su modelo")
        End If
    End Sub
    ''' <summary>
    ''' Repaints so the gradient is stretched over the new client area.
    ''' </summary>
    Private Sub Importador_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Accepts only letters including ñ and accented vowels, digits, space, the symbols / &amp; #
    ''' @, backspace and Enter; anything else is swallowed by setting Handled, so characters such as
    ''' "\", ":" and "." reach this box only through Leer or Load. Enter moves focus to TextBox2.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim Todos
        Todos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Todos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox2.Focus()
            End If
        End If

        ' Esc is rejected here, but Salir, attached by AsignarEventos, does not check Handled and
        ' still closes the form.
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter as TextBox1; Enter moves focus to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim Todos
        Todos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Todos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox3.Focus()
            End If
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves focus to TextBox4.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim Todos
        Todos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Todos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                TextBox4.Focus()
            End If
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves focus to cmdImportar, ending the chain.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim Todos
        Todos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Todos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                cmdImportar.Focus()
            End If
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' For a .gr file it shows Cantidad from Leer; for a DBF it derives the folder from TextBox1 as
    ''' cmdImportar_Click does and counts CTA010 rows over ODBC. Any error shows 0.
    ''' </summary>
    Private Sub cmdCount_Click(sender As System.Object, e As System.EventArgs) Handles cmdCount.Click
        If QueArchivo = 1 Then
            TextBox4.Text = Cantidad
        Else
            Dim i As Long
            Dim Carpeta As String
            Try

                i = Len(TextBox1.Text.Trim)
                Do While i >= 0
                    If TextBox1.Text.Substring(i - 1, 1) <> "\" Then
                        Carpeta = TextBox1.Text.Substring(0, i - 1)
                    Else
                        Carpeta = TextBox1.Text.Substring(0, i - 1)
                        i = -1
                    End If
                    i = i - 1
                Loop
                Direccion = Carpeta
                Dim BaseDatosDBF As String
                Dim MyConnectionString As String
                Dim sql As String

                Dim cnn As OdbcConnection
                Dim cmd As OdbcCommand
                Dim reader As OdbcDataReader

                BaseDatosDBF = Direccion

                MyConnectionString = "Driver={Microsoft dBase Driver (*.dbf)};" &
                                 "DBQ=" + BaseDatosDBF


                cnn = New OdbcConnection(MyConnectionString)

                ' The count comes back in a single row and is read through the alias max.
                sql = "select count(*) as max from cta010"

                cnn.Open()
                Try
                    cmd = New OdbcCommand(sql, cnn)
                    reader = cmd.ExecuteReader()
                    Try
                        While reader.Read
                            TextBox4.Text = CStr(reader("max"))
                            TextBox4.Text = TextBox4.Text.Trim
                        End While

                    Finally
                        reader.Close()

                    End Try
                Finally

                End Try
                cnn.Close()
            Catch
                TextBox4.Text = 0
            Finally

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Keeps cmdCount attached to the right edge of TextBox4, overlapping it by one pixel and
    ''' matching its height.
    ''' </summary>
    Private Sub TextBox4_Resize(sender As Object, e As System.EventArgs) Handles TextBox4.Resize
        With cmdCount
            .SetBounds(TextBox4.Location.X + TextBox4.Width - 1, TextBox4.Location.Y, .Width, TextBox4.Height)
        End With
    End Sub
    ''' <summary>
    ''' CmdAbrir1 follows TextBox1 the same way, and cmdImportar takes TextBox1's height.
    ''' </summary>
    Private Sub TextBox1_Resize(sender As Object, e As System.EventArgs) Handles TextBox1.Resize
        With CmdAbrir1
            .SetBounds(TextBox1.Location.X + TextBox1.Width - 1, TextBox1.Location.Y, .Width, TextBox1.Height)
        End With

        With cmdImportar
            .SetBounds(cmdImportar.Location.X, cmdImportar.Location.Y, cmdImportar.Width, TextBox1.Height)
        End With

    End Sub
End Class
