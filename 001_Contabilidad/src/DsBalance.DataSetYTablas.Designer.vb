' Outer part of the typed DataSet DsBalance (tables Cabecera and Detalle): the DataSet class, the
' column fields and constructors of its tables and the row-change event types, in the shape of the
' generated DsInfPlanDeCuentas.Designer.vb.
Partial Public Class DsBalance
    Inherits Global.System.Data.DataSet

    Private tableCabecera As CabeceraDataTable

    Private tableDetalle As DetalleDataTable

    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub

    Public ReadOnly Property Cabecera() As CabeceraDataTable
        Get
            Return Me.tableCabecera
        End Get
    End Property

    Public ReadOnly Property Detalle() As DetalleDataTable
        Get
            Return Me.tableDetalle
        End Get
    End Property

    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub

    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As DsBalance = CType(MyBase.Clone,DsBalance)
        cln.InitVars
        Return cln
    End Function

    Friend Sub InitVars()
        Me.tableCabecera = CType(MyBase.Tables("Cabecera"),CabeceraDataTable)
        If (Not (Me.tableCabecera) Is Nothing) Then
            Me.tableCabecera.InitVars
        End If
        Me.tableDetalle = CType(MyBase.Tables("Detalle"),DetalleDataTable)
        If (Not (Me.tableDetalle) Is Nothing) Then
            Me.tableDetalle.InitVars
        End If
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "DsBalance"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DsBalance.xsd"
        Me.EnforceConstraints = true
        Me.tableCabecera = New CabeceraDataTable()
        MyBase.Tables.Add(Me.tableCabecera)
        Me.tableDetalle = New DetalleDataTable()
        MyBase.Tables.Add(Me.tableDetalle)
    End Sub

    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub

    Public Delegate Sub CabeceraRowChangeEventHandler(ByVal sender As Object, ByVal e As CabeceraRowChangeEvent)

    Public Delegate Sub DetalleRowChangeEventHandler(ByVal sender As Object, ByVal e As DetalleRowChangeEvent)
    Partial Public Class CabeceraDataTable
        Private columnCampo1 As Global.System.Data.DataColumn
        Private columnCampo2 As Global.System.Data.DataColumn
        Private columnCampo3 As Global.System.Data.DataColumn
        Private columnCampo4 As Global.System.Data.DataColumn
        Private columnCampo5 As Global.System.Data.DataColumn
        Private columnCampo6 As Global.System.Data.DataColumn
        Private columnCampo7 As Global.System.Data.DataColumn
        Private columnCampo8 As Global.System.Data.DataColumn
        Private columnCampo9 As Global.System.Data.DataColumn
        Private columnCampo10 As Global.System.Data.DataColumn
        Private columnCampo11 As Global.System.Data.DataColumn
        Private columnCampo12 As Global.System.Data.DataColumn
        Private columnCampo13 As Global.System.Data.DataColumn
        Private columnCampo14 As Global.System.Data.DataColumn
        Private columnCampo15 As Global.System.Data.DataColumn
        Private columnCampo16 As Global.System.Data.DataColumn
        Private columnCampo17 As Global.System.Data.DataColumn
        Private columnCampo18 As Global.System.Data.DataColumn
        Private columnCampo19 As Global.System.Data.DataColumn
        Private columnCampo20 As Global.System.Data.DataColumn
        Private columnCampo21 As Global.System.Data.DataColumn
        Private columnCampo22 As Global.System.Data.DataColumn
        Private columnCampo23 As Global.System.Data.DataColumn
        Private columnCampo24 As Global.System.Data.DataColumn
        Private columnCampo25 As Global.System.Data.DataColumn
        Private columnCampo26 As Global.System.Data.DataColumn
        Private columnCampo27 As Global.System.Data.DataColumn
        Private columnCampo28 As Global.System.Data.DataColumn
        Private columnCampo29 As Global.System.Data.DataColumn
        Private columnCampo30 As Global.System.Data.DataColumn
        Private columnCampo31 As Global.System.Data.DataColumn
        Private columnCampo32 As Global.System.Data.DataColumn
        Private columnCampo33 As Global.System.Data.DataColumn
        Private columnCampo34 As Global.System.Data.DataColumn
        Private columnCampo35 As Global.System.Data.DataColumn
        Private columnCampo36 As Global.System.Data.DataColumn
        Private columnCampo37 As Global.System.Data.DataColumn
        Private columnCampo38 As Global.System.Data.DataColumn
        Private columnCampo39 As Global.System.Data.DataColumn
        Private columnCampo40 As Global.System.Data.DataColumn
        Private columnNumero1 As Global.System.Data.DataColumn
        Private columnNumero2 As Global.System.Data.DataColumn
        Private columnNumero3 As Global.System.Data.DataColumn
        Private columnNumero4 As Global.System.Data.DataColumn
        Private columnNumero5 As Global.System.Data.DataColumn
        Private columnNumero6 As Global.System.Data.DataColumn
        Private columnNumero7 As Global.System.Data.DataColumn
        Private columnNumero8 As Global.System.Data.DataColumn
        Private columnNumero9 As Global.System.Data.DataColumn
        Private columnNumero10 As Global.System.Data.DataColumn
        Private columnNumero11 As Global.System.Data.DataColumn
        Private columnNumero12 As Global.System.Data.DataColumn
        Private columnNumero13 As Global.System.Data.DataColumn
        Private columnNumero14 As Global.System.Data.DataColumn
        Private columnNumero15 As Global.System.Data.DataColumn
        Private columnNumero16 As Global.System.Data.DataColumn
        Private columnNumero17 As Global.System.Data.DataColumn
        Private columnNumero18 As Global.System.Data.DataColumn
        Private columnNumero19 As Global.System.Data.DataColumn
        Private columnNumero20 As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "Cabecera"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property Campo1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo1
            End Get
        End Property

        Public ReadOnly Property Campo2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo2
            End Get
        End Property

        Public ReadOnly Property Campo3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo3
            End Get
        End Property

        Public ReadOnly Property Campo4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo4
            End Get
        End Property

        Public ReadOnly Property Campo5Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo5
            End Get
        End Property

        Public ReadOnly Property Campo6Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo6
            End Get
        End Property

        Public ReadOnly Property Campo7Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo7
            End Get
        End Property

        Public ReadOnly Property Campo8Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo8
            End Get
        End Property

        Public ReadOnly Property Campo9Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo9
            End Get
        End Property

        Public ReadOnly Property Campo10Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo10
            End Get
        End Property

        Public ReadOnly Property Campo11Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo11
            End Get
        End Property

        Public ReadOnly Property Campo12Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo12
            End Get
        End Property

        Public ReadOnly Property Campo13Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo13
            End Get
        End Property

        Public ReadOnly Property Campo14Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo14
            End Get
        End Property

        Public ReadOnly Property Campo15Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo15
            End Get
        End Property

        Public ReadOnly Property Campo16Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo16
            End Get
        End Property

        Public ReadOnly Property Campo17Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo17
            End Get
        End Property

        Public ReadOnly Property Campo18Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo18
            End Get
        End Property

        Public ReadOnly Property Campo19Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo19
            End Get
        End Property

        Public ReadOnly Property Campo20Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo20
            End Get
        End Property

        Public ReadOnly Property Campo21Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo21
            End Get
        End Property

        Public ReadOnly Property Campo22Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo22
            End Get
        End Property

        Public ReadOnly Property Campo23Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo23
            End Get
        End Property

        Public ReadOnly Property Campo24Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo24
            End Get
        End Property

        Public ReadOnly Property Campo25Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo25
            End Get
        End Property

        Public ReadOnly Property Campo26Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo26
            End Get
        End Property

        Public ReadOnly Property Campo27Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo27
            End Get
        End Property

        Public ReadOnly Property Campo28Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo28
            End Get
        End Property

        Public ReadOnly Property Campo29Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo29
            End Get
        End Property

        Public ReadOnly Property Campo30Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo30
            End Get
        End Property

        Public ReadOnly Property Campo31Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo31
            End Get
        End Property

        Public ReadOnly Property Campo32Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo32
            End Get
        End Property

        Public ReadOnly Property Campo33Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo33
            End Get
        End Property

        Public ReadOnly Property Campo34Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo34
            End Get
        End Property

        Public ReadOnly Property Campo35Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo35
            End Get
        End Property

        Public ReadOnly Property Campo36Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo36
            End Get
        End Property

        Public ReadOnly Property Campo37Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo37
            End Get
        End Property

        Public ReadOnly Property Campo38Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo38
            End Get
        End Property

        Public ReadOnly Property Campo39Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo39
            End Get
        End Property

        Public ReadOnly Property Campo40Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo40
            End Get
        End Property

        Public ReadOnly Property Numero1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero1
            End Get
        End Property

        Public ReadOnly Property Numero2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero2
            End Get
        End Property

        Public ReadOnly Property Numero3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero3
            End Get
        End Property

        Public ReadOnly Property Numero4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero4
            End Get
        End Property
    End Class

    Partial Public Class DetalleDataTable

        Public Event DetalleRowChanging As DetalleRowChangeEventHandler
        Private columnCampo1 As Global.System.Data.DataColumn
        Private columnCampo2 As Global.System.Data.DataColumn
        Private columnCampo3 As Global.System.Data.DataColumn
        Private columnCampo4 As Global.System.Data.DataColumn
        Private columnCampo5 As Global.System.Data.DataColumn
        Private columnCampo6 As Global.System.Data.DataColumn
        Private columnCampo7 As Global.System.Data.DataColumn
        Private columnCampo8 As Global.System.Data.DataColumn
        Private columnCampo9 As Global.System.Data.DataColumn
        Private columnCampo10 As Global.System.Data.DataColumn
        Private columnCampo11 As Global.System.Data.DataColumn
        Private columnCampo12 As Global.System.Data.DataColumn
        Private columnCampo13 As Global.System.Data.DataColumn
        Private columnCampo14 As Global.System.Data.DataColumn
        Private columnCampo15 As Global.System.Data.DataColumn
        Private columnCampo16 As Global.System.Data.DataColumn
        Private columnCampo17 As Global.System.Data.DataColumn
        Private columnCampo18 As Global.System.Data.DataColumn
        Private columnCampo19 As Global.System.Data.DataColumn
        Private columnCampo20 As Global.System.Data.DataColumn
        Private columnCampo21 As Global.System.Data.DataColumn
        Private columnCampo22 As Global.System.Data.DataColumn
        Private columnCampo23 As Global.System.Data.DataColumn
        Private columnCampo24 As Global.System.Data.DataColumn
        Private columnCampo25 As Global.System.Data.DataColumn
        Private columnCampo26 As Global.System.Data.DataColumn
        Private columnCampo27 As Global.System.Data.DataColumn
        Private columnCampo28 As Global.System.Data.DataColumn
        Private columnCampo29 As Global.System.Data.DataColumn
        Private columnCampo30 As Global.System.Data.DataColumn
        Private columnCampo31 As Global.System.Data.DataColumn
        Private columnCampo32 As Global.System.Data.DataColumn
        Private columnCampo33 As Global.System.Data.DataColumn
        Private columnCampo34 As Global.System.Data.DataColumn
        Private columnCampo35 As Global.System.Data.DataColumn
        Private columnNumero1 As Global.System.Data.DataColumn
        Private columnNumero2 As Global.System.Data.DataColumn
        Private columnNumero3 As Global.System.Data.DataColumn
        Private columnNumero4 As Global.System.Data.DataColumn
        Private columnNumero5 As Global.System.Data.DataColumn
        Private columnNumero6 As Global.System.Data.DataColumn
        Private columnNumero7 As Global.System.Data.DataColumn
        Private columnNumero8 As Global.System.Data.DataColumn
        Private columnNumero9 As Global.System.Data.DataColumn
        Private columnNumero10 As Global.System.Data.DataColumn
        Private columnNumero11 As Global.System.Data.DataColumn
        Private columnNumero12 As Global.System.Data.DataColumn
        Private columnNumero13 As Global.System.Data.DataColumn
        Private columnNumero14 As Global.System.Data.DataColumn
        Private columnNumero15 As Global.System.Data.DataColumn
        Private columnNumero16 As Global.System.Data.DataColumn
        Private columnNumero17 As Global.System.Data.DataColumn
        Private columnNumero18 As Global.System.Data.DataColumn
        Private columnNumero19 As Global.System.Data.DataColumn
        Private columnNumero20 As Global.System.Data.DataColumn
        Private columnNumero21 As Global.System.Data.DataColumn
        Private columnNumero22 As Global.System.Data.DataColumn
        Private columnNumero23 As Global.System.Data.DataColumn
        Private columnNumero24 As Global.System.Data.DataColumn
        Private columnNumero25 As Global.System.Data.DataColumn
        Private columnNumero26 As Global.System.Data.DataColumn
        Private columnNumero27 As Global.System.Data.DataColumn
        Private columnNumero28 As Global.System.Data.DataColumn
        Private columnNumero29 As Global.System.Data.DataColumn
        Private columnNumero30 As Global.System.Data.DataColumn

        Public Sub New()
            MyBase.New
            Me.TableName = "Detalle"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As DetalleRow
            Get
                Return CType(Me.Rows(index),DetalleRow)
            End Get
        End Property

        Public ReadOnly Property Campo1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo1
            End Get
        End Property

        Public ReadOnly Property Campo2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo2
            End Get
        End Property

        Public ReadOnly Property Campo3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo3
            End Get
        End Property

        Public ReadOnly Property Campo4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo4
            End Get
        End Property

        Public ReadOnly Property Campo5Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo5
            End Get
        End Property

        Public ReadOnly Property Campo6Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo6
            End Get
        End Property

        Public ReadOnly Property Campo7Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo7
            End Get
        End Property

        Public ReadOnly Property Campo8Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo8
            End Get
        End Property

        Public ReadOnly Property Campo9Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo9
            End Get
        End Property

        Public ReadOnly Property Campo10Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo10
            End Get
        End Property

        Public ReadOnly Property Campo11Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo11
            End Get
        End Property

        Public ReadOnly Property Campo12Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo12
            End Get
        End Property

        Public ReadOnly Property Campo13Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo13
            End Get
        End Property

        Public ReadOnly Property Campo14Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo14
            End Get
        End Property

        Public ReadOnly Property Campo15Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo15
            End Get
        End Property

        Public ReadOnly Property Campo16Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo16
            End Get
        End Property

        Public ReadOnly Property Campo17Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo17
            End Get
        End Property

        Public ReadOnly Property Campo18Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo18
            End Get
        End Property

        Public ReadOnly Property Campo19Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo19
            End Get
        End Property

        Public ReadOnly Property Campo20Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo20
            End Get
        End Property

        Public ReadOnly Property Campo21Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo21
            End Get
        End Property

        Public ReadOnly Property Campo22Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo22
            End Get
        End Property

        Public ReadOnly Property Campo23Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo23
            End Get
        End Property

        Public ReadOnly Property Campo24Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo24
            End Get
        End Property

        Public ReadOnly Property Campo25Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo25
            End Get
        End Property

        Public ReadOnly Property Campo26Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo26
            End Get
        End Property

        Public ReadOnly Property Campo27Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo27
            End Get
        End Property

        Public ReadOnly Property Campo28Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo28
            End Get
        End Property

        Public ReadOnly Property Campo29Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo29
            End Get
        End Property

        Public ReadOnly Property Campo30Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo30
            End Get
        End Property

        Public ReadOnly Property Campo31Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo31
            End Get
        End Property

        Public ReadOnly Property Campo32Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo32
            End Get
        End Property

        Public ReadOnly Property Campo33Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo33
            End Get
        End Property

        Public ReadOnly Property Campo34Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo34
            End Get
        End Property

        Public ReadOnly Property Campo35Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnCampo35
            End Get
        End Property

        Public ReadOnly Property Numero1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero1
            End Get
        End Property

        Public ReadOnly Property Numero2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero2
            End Get
        End Property

        Public ReadOnly Property Numero3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero3
            End Get
        End Property

        Public ReadOnly Property Numero4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero4
            End Get
        End Property

        Public ReadOnly Property Numero5Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero5
            End Get
        End Property

        Public ReadOnly Property Numero6Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero6
            End Get
        End Property

        Public ReadOnly Property Numero7Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero7
            End Get
        End Property

        Public ReadOnly Property Numero8Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero8
            End Get
        End Property

        Public ReadOnly Property Numero9Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero9
            End Get
        End Property

        Public ReadOnly Property Numero10Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero10
            End Get
        End Property

        Public ReadOnly Property Numero11Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero11
            End Get
        End Property

        Public ReadOnly Property Numero12Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero12
            End Get
        End Property

        Public ReadOnly Property Numero13Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero13
            End Get
        End Property

        Public ReadOnly Property Numero14Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero14
            End Get
        End Property

        Public ReadOnly Property Numero15Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero15
            End Get
        End Property

        Public ReadOnly Property Numero16Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero16
            End Get
        End Property

        Public ReadOnly Property Numero17Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero17
            End Get
        End Property

        Public ReadOnly Property Numero18Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero18
            End Get
        End Property

        Public ReadOnly Property Numero19Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero19
            End Get
        End Property

        Public ReadOnly Property Numero20Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero20
            End Get
        End Property

        Public ReadOnly Property Numero21Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero21
            End Get
        End Property

        Public ReadOnly Property Numero22Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero22
            End Get
        End Property

        Public ReadOnly Property Numero23Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero23
            End Get
        End Property

        Public ReadOnly Property Numero24Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero24
            End Get
        End Property

        Public ReadOnly Property Numero25Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero25
            End Get
        End Property

        Public ReadOnly Property Numero26Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero26
            End Get
        End Property

        Public ReadOnly Property Numero27Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero27
            End Get
        End Property

        Public ReadOnly Property Numero28Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero28
            End Get
        End Property

        Public ReadOnly Property Numero29Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero29
            End Get
        End Property

        Public ReadOnly Property Numero30Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnNumero30
            End Get
        End Property
    End Class

    Partial Public Class DetalleRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDetalle = CType(Me.Table,DetalleDataTable)
        End Sub
    End Class

    Public Class CabeceraRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As CabeceraRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As CabeceraRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As CabeceraRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    Public Class DetalleRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As DetalleRow

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As DetalleRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As DetalleRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
