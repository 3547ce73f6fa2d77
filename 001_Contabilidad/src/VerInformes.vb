' A form meant to show a report: callers hand it a DataSet and a report name through write-only
' properties, which it keeps in private fields. On load, AsignarEventos runs over the form's own
' child controls, giving each the Salir key handler and a font and color chosen by the control's
' runtime type name. Focus then goes to TextBox1.
Imports System.Windows.Forms.DialogResult

Public Class VerInformes
    Inherits System.Windows.Forms.Form
    Dim mvarDataSetInforme As DataSet
    Dim NombreDelInforme As String
    Friend WriteOnly Property DataSetInforme() As DataSet
        Set(ByVal Value As DataSet)
            mvarDataSetInforme = Value
        End Set
    End Property
    Friend WriteOnly Property NombreInforme() As String
        Set(ByVal Value As String)
            NombreDelInforme = Value
        End Set
    End Property

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Only the direct children of elControl are visited, so controls nested inside a GroupBox keep
    ''' their own font and do not get the Escape handler. Each size is the matching TAMANO value
    ''' plus 0.25 points: a TAMANO1 of 8 yields 8.25.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        'Cargar los eventos de las Formas ojo no toma el MDIParent
        Dim trataColor As Funcion.Funcion = New Funcion.Funcion
        Dim texto1, texto2, texto3, texto4 As Single
        texto1 = TAMANO1 + 0.25
        texto2 = TAMANO2 + 0.25
        texto3 = TAMANO3 + 0.25
        texto4 = TAMANO4 + 0.25

        Dim ctrl As Control
        For Each ctrl In elControl.Controls
            ' The handler is attached to every child, whatever its type. Types are matched by the
            ' exact class name, so a derived control such as TxtConta only matches because it is
            ' listed by name. A control of any unlisted type keeps its own font and color.
            AddHandler ctrl.KeyPress, AddressOf Salir
            'Coloca todos los textbox, radiobuttom, combobox y checklistbox  con  la misma fuente y color
            If ctrl.GetType.Name = "TextBox" Or ctrl.GetType.Name = "RadioButton" Or ctrl.GetType.Name = "TxtConta" Or ctrl.GetType.Name = "ComboBox" Or ctrl.GetType.Name = "CheckedListBox" Then
                ctrl.Font = New Font("Microsoft Sans Serif", texto1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(trataColor.ColorRed(CONCOLOR1), trataColor.ColorGreen(CONCOLOR1), trataColor.ColorBlue(CONCOLOR1))
            End If

            If ctrl.GetType.Name = "Label" Or ctrl.GetType.Name = "GroupBox" Then
                ctrl.Font = New Font("Microsoft Sans Serif", texto2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(trataColor.ColorRed(CONCOLOR2), trataColor.ColorGreen(CONCOLOR2), trataColor.ColorBlue(CONCOLOR2))
            End If

            If ctrl.GetType.Name = "CheckBox" Then
                ctrl.Font = New Font("Microsoft Sans Serif", texto1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(trataColor.ColorRed(CONCOLOR4), trataColor.ColorGreen(CONCOLOR4), trataColor.ColorBlue(CONCOLOR4))
            End If


            If ctrl.GetType.Name = "Button" Then
                ctrl.Font = New Font("Microsoft Sans Serif", texto3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(trataColor.ColorRed(CONCOLOR3), trataColor.ColorGreen(CONCOLOR3), trataColor.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Character code 27 is Escape, so pressing it in any hooked child closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Styling is done before focus is set, so the first focused box already shows the final font.
    ''' </summary>
    Private Sub VerInformes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

    End Sub
End Class
