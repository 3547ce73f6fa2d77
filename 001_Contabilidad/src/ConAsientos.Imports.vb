Imports System.Data.OleDb
Imports vb = Microsoft.VisualBasic

Partial Public Class ConAsientos
    Inherits System.Windows.Forms.Form

End Class
