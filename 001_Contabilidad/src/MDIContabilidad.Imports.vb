#Region "Option"
Option Strict Off
Option Explicit On
#End Region

#Region "Imports"
Imports System.Data.SqlClient
Imports Funcion.textos
Imports MetroFramework
Imports MetroFramework.Forms
#End Region

Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

#End Region

End Class
