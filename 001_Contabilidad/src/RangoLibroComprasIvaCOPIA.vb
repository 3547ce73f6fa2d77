''' <summary>
''' RangoLibroComprasIva with CheckBox1 ("Mostrar Cabecera", checked on load and on Limpiar), which its
''' report routine takes.
''' </summary>
Public Class RangoLibroComprasIvaCOPIA

    Protected Overrides Sub Limpiar()
        MyBase.Limpiar()
        CheckBox1.Checked = True
    End Sub

    Protected Overrides Sub Informe()
        Mostrar(NuevoReporte("infRangoLibroComprasIvaCopia.rpt"), talnoTec.InfRangoLibroComprasIvaCOPIAhechauka(Direccion, EmpCodigo, EmpDescripcion, RucEmpresa(), _
                     Condicion("COM.FECCOMPROBANTE", True), Condicion("DV.FECHADEVOLUCION", False), CInt(CANDECIMALESIMPORTE), _
                     CLng(TextBoxMon.Tag), CDec(TextBoxFactor.Text), CheckBox1.Checked, False))
    End Sub

End Class
