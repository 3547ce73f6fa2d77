' Stand-in for Excel's automation object, created late-bound by CreateObject("Excel.Application")
' (Mono's CreateObject finds this class by its ProgId in the program's folder). It keeps the cells
' it is given and SaveAs writes them to the file asked for as ';'-separated text, one line a row,
' whatever the file's extension. Nothing is shown: Visible is only kept.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace SustitutoExcel

    <ProgId("Excel.Application")>
    Public Class Application

        Private ReadOnly _workbooks As Workbooks

        Public Sub New()
            _workbooks = New Workbooks
        End Sub

        Public Property Visible As Boolean

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        ''' <summary>A cell (row and column from 1) of the active workbook's sheet.</summary>
        Public Property Cells(ByVal fila As Integer, ByVal columna As Integer) As Object
            Get
                Return _workbooks.Activo.ActiveSheet.Celda(fila, columna)
            End Get
            Set(ByVal value As Object)
                _workbooks.Activo.ActiveSheet.Celda(fila, columna) = value
            End Set
        End Property

    End Class

    Public Class Workbooks

        Private ReadOnly _libros As New List(Of Workbook)
        Private _activo As Workbook

        Friend Sub New()
        End Sub

        Friend ReadOnly Property Activo As Workbook
            Get
                If _activo Is Nothing Then Add()
                Return _activo
            End Get
        End Property

        Public Function Add() As Workbook
            _activo = New Workbook
            _libros.Add(_activo)
            Return _activo
        End Function

        ''' <summary>Reads a file written by SaveAs into a new active workbook.</summary>
        Public Function Open(ByVal Filename As String, ParamArray otros() As Object) As Workbook
            Dim libro As Workbook = Add()
            Dim fila As Integer = 0
            For Each linea As String In File.ReadAllLines(Filename, Encoding.UTF8)
                fila += 1
                Dim celdas() As String = linea.Split(";"c)
                For c As Integer = 0 To celdas.Length - 1
                    If celdas(c) <> "" Then libro.ActiveSheet.Celda(fila, c + 1) = celdas(c)
                Next
            Next
            Return libro
        End Function

    End Class

    Public Class Workbook

        Private ReadOnly _hoja As New Worksheet

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return _hoja
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String)
            File.WriteAllText(Filename, _hoja.Texto(), Encoding.UTF8)
        End Sub

    End Class

    Public Class Worksheet

        Private ReadOnly _celdas As New Dictionary(Of Long, Object)
        Private _filas As Integer
        Private _columnas As Integer
        Private ReadOnly _columnasObj As New Columns

        Public ReadOnly Property Columns As Columns
            Get
                Return _columnasObj
            End Get
        End Property

        Friend Property Celda(ByVal fila As Integer, ByVal columna As Integer) As Object
            Get
                Dim v As Object = Nothing
                _celdas.TryGetValue(Clave(fila, columna), v)
                Return v
            End Get
            Set(ByVal value As Object)
                If fila < 1 OrElse columna < 1 Then Throw New ArgumentOutOfRangeException("fila/columna", "Las celdas empiezan en 1.")
                _celdas(Clave(fila, columna)) = value
                _filas = Math.Max(_filas, fila)
                _columnas = Math.Max(_columnas, columna)
            End Set
        End Property

        Private Shared Function Clave(ByVal fila As Integer, ByVal columna As Integer) As Long
            Return CLng(fila) * 100000L + columna
        End Function

        Friend Function Texto() As String
            Dim sb As New StringBuilder
            For f As Integer = 1 To _filas
                Dim campos(_columnas - 1) As String
                For c As Integer = 1 To _columnas
                    Dim v As Object = Celda(f, c)
                    Dim s As String = If(v Is Nothing OrElse IsDBNull(v), "", Convert.ToString(v, CultureInfo.CurrentCulture))
                    If s.IndexOfAny(New Char() {";"c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then s = """" & s.Replace("""", """""") & """"
                    campos(c - 1) = s
                Next
                sb.AppendLine(String.Join(";", campos))
            Next
            Return sb.ToString
        End Function

    End Class

    ''' <summary>The sheet's columns; a text file has no widths, so AutoFit has nothing to fit.</summary>
    Public Class Columns

        Public Sub AutoFit()
        End Sub

    End Class

End Namespace
