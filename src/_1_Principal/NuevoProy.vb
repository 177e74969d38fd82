' Dialog that collects a project name, a working folder and an inflow file. The two buttons fill
' the text boxes through standard folder and file pickers. Crear validates the three fields,
' copies them into the public fields, sets Cargado and closes, so the caller reads the fields only
' when Cargado is True.
Imports System.IO
Namespace _1_Principal
Public Class NuevoProy

    ''' <summary>
    ''' Reset on Load, so closing the dialog in any way other than a valid Crear leaves it False.
    ''' </summary>
    Public Cargado As Boolean = False
    Public rutaTrabajo As String = ""
    Public rutaAportaciones As String = ""
    Public NomProyec As String = ""

    Private Sub NuevoProy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cargado = False
    End Sub

    Private Sub BT_Path_Click(sender As Object, e As EventArgs) Handles BT_Path.Click
        
        ' selecciona el directorio de trabajo
        Dim fbdRutaTrabajo As New FolderBrowserDialog()

        Try
            With fbdRutaTrabajo
                .Reset()
                .Description = "Seleccione el directorio de trabajo para MASHwin2.0"
                .RootFolder = Environment.SpecialFolder.MyComputer
                .ShowNewFolderButton = True
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    TB_Path.Text = .SelectedPath
                End If

                ' Dispose sits inside the Try, so it is skipped when ShowDialog throws and the
                ' error is shown instead.
                .Dispose()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub BT_Aport_Click(sender As Object, e As EventArgs) Handles BT_Aport.Click

        ' selecciona el archivo de aportaciones
        Dim ofdArchAport As New OpenFileDialog()

        With ofdArchAport
            .Title = "Seleccione el archivo de Aportaciones para MASHwin2.0"
            ' Browsing starts in the chosen working folder only when that folder exists.
            If Directory.Exists(TB_Path.Text) Then .InitialDirectory = TB_Path.Text
            If .ShowDialog = DialogResult.OK Then _
                Me.TB_Aport.Text = .FileName
        End With
        ofdArchAport.Dispose()
        ofdArchAport = Nothing

    End Sub

    ''' <summary>
    ''' The checks run in order, and the first failure shows a message and leaves the form open. A
    ''' missing working folder is created, but the inflow file must already exist.
    ''' </summary>
    Private Sub BT_Crear_Click(sender As Object, e As EventArgs) Handles BT_Crear.Click


        If TB_NomProyecto.Text = "" Then
            MsgBox("Es obligatorio indicar un nombre para el proyecto.")
            Exit Sub
        End If

        If TB_Path.Text = "" Then
            MsgBox("Es obligatorio indicar una ruta de trabajo.")
            Exit Sub
        Else
            If Not Directory.Exists(TB_Path.Text) Then
                Try
                    Directory.CreateDirectory(TB_Path.Text)
                Catch ex As Exception
                    MsgBox("No existe o no se puede crear el directorio de trabajo.")
                    Exit Sub
                End Try
            End If
        End If

        If TB_Aport.Text = "" Then
            MsgBox("Es obligatorio indicar un archivo de Aportaciones.")
            Exit Sub
        Else
            If Not File.Exists(TB_Aport.Text) Then
                MsgBox("No existe el archivo de Aportaciones. Seleccione otro.")
                Exit Sub
            End If
        End If

        NomProyec = TB_NomProyecto.Text
        rutaTrabajo = TB_Path.Text
        rutaAportaciones = TB_Aport.Text
        ' Set only after all three values are copied, so a True flag always comes with a complete
        ' set of values.
        Cargado = True
        Close()

    End Sub

End Class
End Namespace
