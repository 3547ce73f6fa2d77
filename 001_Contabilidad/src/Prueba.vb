' Test form that fills filter combo boxes from company data when it loads, and shows report or
' query results in DataGrid1 when its buttons are clicked. On load it first resolves Direccion,
' the path of DsBalance.xsd beside the application folder, then loads the adequacy, branch and
' cost-centre lists for EmpCodigo. The branch and cost-centre loaders each fill a from/to pair of
' combos with the same rows plus an appended all-entries row. Buttons 5 and 6 pass Direccion to
' the report builders, so they depend on Load having run first.
Partial Public Class Prueba
    Private talnoTec As New TalnoTec.Informes
    Private Direccion As String
    Dim sentSistema As New Funcion.Sistema
    Dim frm As New VerInformes
    Dim sentOrdenCuentas As New sentOrdenPlanDeCuentas.OrdenPlanDeCuentas
    Dim sentFuncion As New Funcion.Funcion

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only sets WinPopup1 properties: a fixed title, the given text, speed 25 and the auto-show,
    ''' auto-hide and ghost options.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Public Sub CargarAdecuacion()
        Dim Adecuacion As New sentAdecuacion.Adecuacion
        ' The list is fetched per company, showing DesAdecuacion and returning CodAdecuacion as
        ' the selected value.
        ComboBox1.DataSource = Adecuacion.ComBoBoxAdecuacion(EmpCodigo).Tables("Table")
        ' The source is the DataSet's table "Table", so members are plain column names.
        ComboBox1.DisplayMember = "DesAdecuacion"
        ComboBox1.ValueMember = "CodAdecuacion"
    End Sub


    Public Sub SubCargarCentroDeCostos()

        Dim Centro As New SentCentroCostos.CentroCostos
        Dim mds As DataSet

        mds = Centro.ComBoCentroDeCostos(EmpCodigo)

        Dim pos As Integer
        Dim mds_aux As DataSet
        Dim newrow As DataRow
        pos = mds.Tables("Table").Rows.Count + 1
        newrow = mds.Tables("Table").NewRow()
        mds.Tables("Table").Rows.Add(newrow)
        mds.Tables("Table").Rows(pos - 1).Item("DESCENTRO") = "-- TODOS --"
        mds.Tables("Table").Rows(pos - 1).Item("CODCENTRO") = "0"
        ComboDCC.DataSource = mds.Tables("Table")
        ComboDCC.DisplayMember = "DESCENTRO"
        ComboDCC.ValueMember = "CODCENTRO"
        ComboDCC.SelectedIndex = ComboDCC.Items.Count - 1
        ' The to-combo binds to a copy because two combos bound to the same table share one
        ' CurrencyManager and would move their selections together.
        mds_aux = mds.Copy
        ComboHCC.DataSource = mds_aux.Tables("Table")
        ComboHCC.DisplayMember = "DESCENTRO"
        ComboHCC.ValueMember = "CODCENTRO"
        ComboHCC.SelectedIndex = ComboHCC.Items.Count - 1
    End Sub


    Public Sub SubCargarSucursal()

        Dim Sucursal As New SentSucursal.Sucursal
        Dim mds As DataSet

        mds = Sucursal.ComBoSucursal(EmpCodigo)

        Dim pos As Integer
        Dim mds_aux As DataSet
        Dim newrow As DataRow
        ' Uses the same append-and-copy pattern as the cost-centre loader: the all-branches row
        ' gets code "0" and is selected in both combos, and ComboHS gets its own copy.
        pos = mds.Tables("Table").Rows.Count + 1
        newrow = mds.Tables("Table").NewRow()
        mds.Tables("Table").Rows.Add(newrow)
        mds.Tables("Table").Rows(pos - 1).Item("DESSUCURSAL") = "-- TODOS --"
        mds.Tables("Table").Rows(pos - 1).Item("CODSUCURSAL") = "0"
        ComboDS.DataSource = mds.Tables("Table")
        ComboDS.DisplayMember = "DESSUCURSAL"
        ComboDS.ValueMember = "CODSUCURSAL"
        ComboDS.SelectedIndex = ComboDS.Items.Count - 1
        mds_aux = mds.Copy
        ComboHS.DataSource = mds_aux.Tables("Table")
        ComboHS.DisplayMember = "DESSUCURSAL"
        ComboHS.ValueMember = "CODSUCURSAL"
        ComboHS.SelectedIndex = ComboHS.Items.Count - 1


    End Sub


    Private Sub Prueba_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Direccion = sentSistema.AppPath(False)
        Try
            ' If the path is shorter than three characters, Substring throws, the Catch ignores it
            ' and the path stays as it is.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                ' Drops four characters, the separator and bin, so C:\App\bin becomes C:\App.
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            ' Runs in Finally, so the schema file name is appended whether or not the trim
            ' succeeded. The example above gives C:\App\DsBalance.xsd.
            Direccion = Direccion & "\DsBalance.xsd"

        End Try

        ' Direccion is already set here, before the combos load; the report buttons read it later.
        CargarAdecuacion()
        SubCargarSucursal()
        SubCargarCentroDeCostos()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim FechaDesde As String = "01/01/2002"
        Dim FechaHasta As String = "31/12/2002"

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim sentUsuario As New sentUsuario.Usuario
        DataGrid1.DataSource = sentUsuario.DsRecorrerSistemas(EmpCodigo)


    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Desde01 As String = "01/01/2003"
        Dim Hasta01 As String = "31/12/2003"
        Dim Desde02 As String = "01/01/2002"
        Dim Hasta02 As String = "31/12/2002"
        Dim Desde03 As String = "01/01/2001"
        Dim Hasta03 As String = "31/12/2001"
        Dim Desde04 As String = "01/01/2003"
        Dim Hasta04 As String = "31/12/2003"

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim Desde01 As String = "01/01/2002"
        Dim Hasta01 As String = "31/12/2002"
        Dim Desde03 As String = "01/01/2002"
        Dim Hasta03 As String = "31/12/2002"


        ' Binds the grid to the result of Cuentas for the company, with the literal arguments 1
        ' and 2.
        DataGrid1.DataSource = talnoTec.Cuentas(EmpCodigo, 1, 2)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Builds the balance report over a fixed 2005 date range, converting the account-group
        ' values to strings with CStr and adding literal numeric options.
        DataGrid1.DataSource = talnoTec.InfBalandeDeSituacion(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, _
                               "01/01/2005", "31/12/2005", CStr(Activo), CStr(Pasivo), CStr(Ingresos), CStr(Egresos), CStr(Resultados), _
                               CStr(Patrimonio), CStr(Futuro1), CStr(Futuro2), 2, 5, 0, 0, 0, 0, _
                               TAMANO4, 0, 1, 0, 0, 0)

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Uses a new Informes instance rather than the talnoTec field, passing the schema path
        ' resolved in Load.
        DataGrid1.DataSource = New Informes().InfLibroConInventario(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4, True)

    End Sub

End Class
