Imports System.Data.SqlClient

Partial Public Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        ' Fields are set before InitializeComponent so they already exist if a handled control
        ' event fires while the designer code sets control properties.
        sentFuncion = New Funcion.Funcion()
        Me.sentAdecuacion = New sentAdecuacion.Adecuacion()
        ' This connection has no connection string yet, so one must be assigned before it is
        ' opened.
        cnn = New SqlConnection()
        sentSistema = New Funcion.Sistema()
        CargarDatos = True
        ds = New DataSet()
        DsMover = New DataSet()
        myDataSet = New DataSet("myDataSet")
        ' Table names must stay distinct if these tables are put in one DataSet, because a DataSet
        ' rejects a duplicate table name.
        detAdecuacion = New DataTable("detAdecuacion")
        detTest = New DataTable("Test")
        detalle = New DataTable("Detalle")
        UltimoComentario = ""
        detAdecuacion2 = New DataTable("det2Adecuacion")
        UltimoComentario2 = ""
        codigo = 1L
        campo_clave_tablas = ""

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregue cualquier inicializacion después de la llamada a InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
#Region " Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose, never from the finalizer, where
        ' other managed objects may already be gone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so the base class always does its
        ' own cleanup.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
