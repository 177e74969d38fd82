Namespace _1_Principal
''' <summary>
''' Ventana de espera que Form1 muestra mientras se carga un proyecto desde su base de datos.
''' </summary>
Public Class Cargando

End Class
End Namespace
