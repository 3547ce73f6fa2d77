' Declares the state of a Windows Forms form that holds two data grids, dgAdecuacion and
' dgAdecuacion2, and one set of tracking fields for each, with the second set marked by a "2"
' suffix. Shared database objects (a SQL connection, a data reader and datasets) sit beside the
' designer controls. Because every field is class-level, its value persists between event handlers
' on the same form instance.
Imports Funcion.Funcion
Imports sentAdecuacion.Adecuacion
Imports System.Data.SqlClient
Imports Funcion.Sistema

Partial Public Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form

    Private sentFuncion As Funcion.Funcion
    ''' <summary>
    ''' At class level Dim is equivalent to Private, so these fields have the same access as the
    ''' ones declared Private.
    ''' </summary>
    Dim sentAdecuacion As sentAdecuacion.Adecuacion
    ''' <summary>
    ''' With System.Data.SqlClient, an open SqlDataReader keeps its connection busy, so dr generally
    ''' has to be closed before cnn runs another command unless the connection string enables
    ''' multiple active result sets.
    ''' </summary>
    Dim cnn As SqlConnection
    Dim dr As SqlDataReader
    Dim sentSistema As funcion.Sistema
    ''' <summary>
    ''' Until assigned, numeric fields here start at 0, Boolean fields at False, and String and
    ''' object fields at Nothing.
    ''' </summary>
    Dim CargarDatos As Boolean
    Dim ds As DataSet
    Dim DsMover As DataSet

    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Declared as Object, so member calls on it are late-bound and resolved at run time, which
    ''' needs Option Strict Off.
    ''' </summary>
    Dim myDataSet As Object
    Dim detAdecuacion As DataTable
    Private detTest As DataTable
    Private detalle As DataTable
    Dim Linea As Long
    Dim EstadoDetalle As Integer
    Dim UltimoComentario As String
    ''' <summary>
    ''' These fields pair by suffix with detAdecuacion, Linea, EstadoDetalle and UltimoComentario;
    ''' they are separate fields, so changing one set leaves the other untouched.
    ''' </summary>
    Dim detAdecuacion2 As DataTable
    Dim LineaDet2 As Long
    Dim EstadoDetalle2 As Integer
    Dim UltimoComentario2 As String
    Dim FilaElegida As Long
    Dim FilaElegida2 As Long
    Dim codigo As Long
    Dim LineaCod As Long
    Dim LineaCod2 As Long
    Dim Mon1 As Integer
    Dim Mon2 As Integer
    Dim campo_clave_tablas As String

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods attach to these controls with Handles clauses, and assigning a new
    ''' instance to a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As vbWindowsUI.FlatComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dgAdecuacion As System.Windows.Forms.DataGrid
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Copiar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Zoom2 As System.Windows.Forms.PictureBox
    Friend WithEvents Nuevo2 As System.Windows.Forms.PictureBox
    Friend WithEvents Copiar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Zoom1 As System.Windows.Forms.PictureBox
    Friend WithEvents Nuevo1 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtFocus As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As vbWindowsUI.FlatComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtConta1 As TextConta.TxtConta
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents txtFocus2 As System.Windows.Forms.TextBox
    Friend WithEvents dgAdecuacion2 As System.Windows.Forms.DataGrid
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents Linea6 As System.Windows.Forms.Label
    Friend WithEvents Linea2 As System.Windows.Forms.Label
    Friend WithEvents Linea4 As System.Windows.Forms.Label
    Friend WithEvents Linea3 As System.Windows.Forms.Label
    Friend WithEvents Linea5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CmdAbrir1 As cmdAbrir.cmdAbrir
    Friend WithEvents Tool As System.Windows.Forms.ToolTip
    Friend WithEvents CmdAbrir2 As cmdAbrir.cmdAbrir
End Class
