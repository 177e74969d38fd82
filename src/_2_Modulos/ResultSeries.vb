' Shows a results text file from the folder mapped to the node selected in Form1's tree; the
' folder is resolved once at load and reused by both radio-button handlers.
Namespace _2_Modulos
Public Class ResultSeries

    Public Property MyControlGlobal As ControlGlobal
    Public Property Escala As String = ""

    Private _rutaResultados As String = ""

    Public Sub ResultSeries_Load()

        ' This must run before either handler, because both build their file path from this field;
        ' MyControlGlobal must be assigned first.
        _rutaResultados = MyControlGlobal.DiccionarioRutas(Form1.TreeView1.SelectedNode.Tag)

        ' The comparison is case-sensitive, so only exactly "anual" keeps the second option
        ' enabled.
        If Escala <> "anual" Then
            RadioButton2.Enabled = False
        End If

        ' The handler is called directly so the text box is filled on load without a click.
        RadioButton1_MouseClick(New Object(), New EventArgs())

    End Sub

    Private Sub RadioButton1_MouseClick(sender As Object, e As EventArgs) Handles RadioButton1.MouseClick

        Dim archivoSeries = _rutaResultados & "\Sinteticas.res"

        If IO.File.Exists(archivoSeries) Then
            Me.RichTextBox1.Text = My.Computer.FileSystem.ReadAllText(archivoSeries, System.Text.Encoding.Default)
        Else
            ' A missing file replaces any earlier text with the resource message.
            Me.RichTextBox1.Text = My.Resources.Result_NoArchivo
        End If


    End Sub

    Private Sub RadioButton2_MouseClick(sender As Object, e As EventArgs) Handles RadioButton2.MouseClick

        Dim archivoSeries = _rutaResultados & "\Sinteticas.res"

        If IO.File.Exists(archivoSeries) Then
            Me.RichTextBox1.Text = My.Computer.FileSystem.ReadAllText(archivoSeries, System.Text.Encoding.Default)
        Else
            Me.RichTextBox1.Text = My.Resources.Result_NoArchivo
        End If


    End Sub
End Class
End Namespace
