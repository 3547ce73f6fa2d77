''' <summary>
''' The lookup that ConProcesos opens: the same search window as Buscar (Cargar_Datos fills it from
''' a reader, ResultadoBusqueda returns the chosen row).
''' </summary>
Friend Class ConBuscar
    Inherits Buscar
End Class
