''' <summary>
''' The template form whose resources (Madre.resx: the header and window-button images) the
''' designer code of many forms reads through ResourceManager(GetType(Madre)).
''' </summary>
Public Class Madre
    Inherits System.Windows.Forms.Form
End Class
