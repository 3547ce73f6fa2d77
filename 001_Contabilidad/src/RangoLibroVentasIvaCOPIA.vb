''' <summary>
''' RangoLibroVentasIva with CheckBox1 ("Mostrar Cabecera", checked on load and on Limpiar), which its
''' report routine takes.
''' </summary>
Public Class RangoLibroVentasIvaCOPIA

    Protected Overrides Sub Limpiar()
        MyBase.Limpiar()
        CheckBox1.Checked = True
    End Sub

    Protected Overrides Sub Informe()
        Mostrar(New infRangoLibroVentaCopia, talnoTec.InfRangoLibroVentasIvaCOPIAHechauka(Direccion, EmpCodigo, EmpDescripcion, RucEmpresa(), _
                     Condicion("V.FECCOMPROBANTE", True), Condicion("DV.FECHADEVOLUCION", False), CInt(CANDECIMALESIMPORTE), _
                     CLng(TextBoxMon.Tag), CDec(TextBoxFactor.Text), CheckBox1.Checked))
    End Sub

End Class
