Imports System.IO
Imports Xunit

Public Class BDTests
    <Fact>
    Public Sub LeerReadsTheConnectionStringFromTotalXmlBesideTheAssembly()
        Dim carpeta = Path.GetDirectoryName(GetType(BD.ABD).Assembly.Location)
        Dim archivo = Path.Combine(carpeta, "Total.xml")
        Dim antes As String = If(File.Exists(archivo), File.ReadAllText(archivo), Nothing)
        Try
            File.WriteAllText(archivo, "<?xml version=""1.0""?><configuration><Usuario>" &
                "<add key=""Total"" value=""7""/>" &
                "<add key=""Conect"" value=""Data Source=127.0.0.1,1499;Initial Catalog=Prueba;User ID=sa;Password=x""/>" &
                "</Usuario></configuration>")
            Dim ser As New BD.ABD
            ser.Leer()
            Assert.Equal("Data Source=127.0.0.1,1499;Initial Catalog=Prueba;User ID=sa;Password=x", ser.Conect)
        Finally
            If antes Is Nothing Then File.Delete(archivo) Else File.WriteAllText(archivo, antes)
        End Try
    End Sub
End Class
