'Sustituto de Excel y de su proyecto VBA (Microsoft.Office.Interop.Excel y Microsoft.Vbe.Interop no se
'sirven aquí); este archivo es la parte del proyecto VBA.
'Guarda el texto de los módulos que escribe ControlGlobal.Excel_New; no interpreta VBA:
'Excel.Application.Run busca aquí la macro por su nombre y reconoce las dos que escribe el programa.
'Solo están los miembros que llama Excel_New.

Namespace Microsoft.Vbe.Interop

    Public Enum vbext_ComponentType
        vbext_ct_StdModule = 1
    End Enum

    Public Class VBProject
        Public ReadOnly Property VBComponents As New VBComponents
    End Class

    Public Class VBComponents
        Friend ReadOnly Lista As New List(Of VBComponent)

        'Añade un módulo vacío al proyecto
        Public Function Add(ByVal ComponentType As vbext_ComponentType) As VBComponent
            Dim modulo As New VBComponent
            Lista.Add(modulo)
            Return modulo
        End Function

        Public Sub Remove(ByVal VBComponent As VBComponent)
            If Not Lista.Remove(VBComponent) Then Throw New ArgumentException("El módulo no pertenece a este proyecto.")
        End Sub
    End Class

    Public Class VBComponent
        Public ReadOnly Property CodeModule As New CodeModule
    End Class

    Public Class CodeModule
        'Líneas del código del módulo
        Friend ReadOnly Lineas As New List(Of String)

        Public Sub AddFromString(ByVal [String] As String)
            Lineas.AddRange([String].Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(vbLf))
        End Sub

        'Borra Count líneas desde StartLine (base 1), como el editor de VBA
        Public Sub DeleteLines(ByVal StartLine As Integer, Optional ByVal Count As Integer = 1)
            If StartLine < 1 OrElse Count < 0 OrElse StartLine - 1 + Count > Lineas.Count Then
                Throw New ArgumentOutOfRangeException(NameOf(StartLine))
            End If
            Lineas.RemoveRange(StartLine - 1, Count)
        End Sub

        Public ReadOnly Property CountOfLines As Integer
            Get
                Return Lineas.Count
            End Get
        End Property
    End Class

End Namespace
