Imports System.Data.SqlClient
Imports System.Data
Imports System.Xml
Imports Microsoft.VisualBasic
Public Class ABD
    Dim cnn As New System.Data.SqlClient.SqlConnection
    Dim actual As Long
    Dim Nombre, Base As String
    Public Conect As String
    Public Function Abrir() As SqlConnection
        Leer()
        ' An open connection is returned as is, because ConnectionString can only be assigned
        ' while closed. Leer still rereads the file on every call.
        If cnn.State = ConnectionState.Closed Then
            cnn.ConnectionString = Conect
            cnn.Open()
        End If
        Return cnn
    End Function

    Public Sub Abrir(ByRef cnn As SqlConnection)
        Leer()
        If cnn.State = ConnectionState.Closed Then cnn.ConnectionString = Conect : cnn.Open()
    End Sub

    Public Sub Cerrar(ByRef cnn As SqlConnection)
        cnn.Close()
    End Sub

    Public Sub Leer()
        Dim f As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly(), fs As System.IO.FileInfo, nodo As XmlNode
        Dim s1 As String = f.Location, s12 As String
        s12 = s1 : s12 = System.IO.Path.GetDirectoryName(s1)
        ' Total.xml must sit in the assembly's own folder; Load throws if it is absent.
        fs = New System.IO.FileInfo(s12 + "\Total.xml")
        Dim x As New XmlDocument : x.Load(fs.FullName)
        ' Throws if configuration or Usuario is missing.
        For Each nodo In x("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "Total" Then
                    ' The text is converted to Long implicitly; a non-numeric value throws.
                    actual = nodo.Attributes.GetNamedItem("value").Value
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "Nombre" Then
                    Nombre = nodo.Attributes.GetNamedItem("value").Value
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "Base" Then
                    Base = nodo.Attributes.GetNamedItem("value").Value
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "Conect" Then
                    Conect = nodo.Attributes.GetNamedItem("value").Value
                End If
            End If
        Next

    End Sub

    Public Sub Grabar()
        Dim f As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly(), fs As System.IO.FileInfo, nodo As XmlNode
        Dim s1 As String = f.Location, s12 As String
        s12 = s1 : s12 = System.IO.Path.GetDirectoryName(s1)
        fs = New System.IO.FileInfo(s12 + "\Total.xml")
        Dim x As New XmlDocument : x.Load(fs.FullName)
        For Each nodo In x("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "Total" Then
                    ' actual holds the value last read by Leer; if Leer was never called on this
                    ' instance it starts at 0, so the file gets 1.
                    actual = actual + 1 : nodo.Attributes.GetNamedItem("value").Value = actual.ToString
                End If
            End If
        Next
        x.Save(fs.FullName)
    End Sub
End Class
