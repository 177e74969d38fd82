Namespace _1_Principal
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NuevoProy
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NuevoProy))
        Me.TB_Path = New System.Windows.Forms.TextBox()
        Me.TB_Aport = New System.Windows.Forms.TextBox()
        Me.BT_Path = New System.Windows.Forms.Button()
        Me.BT_Aport = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BT_Crear = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_NomProyecto = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TB_Path
        '
        Me.TB_Path.Location = New System.Drawing.Point(14, 72)
        Me.TB_Path.Name = "TB_Path"
        Me.TB_Path.Size = New System.Drawing.Size(312, 20)
        Me.TB_Path.TabIndex = 2
        '
        'TB_Aport
        '
        Me.TB_Aport.Location = New System.Drawing.Point(14, 118)
        Me.TB_Aport.Name = "TB_Aport"
        Me.TB_Aport.Size = New System.Drawing.Size(312, 20)
        Me.TB_Aport.TabIndex = 3
        '
        'BT_Path
        '
        Me.BT_Path.Image = CType(resources.GetObject("BT_Path.Image"), System.Drawing.Image)
        Me.BT_Path.Location = New System.Drawing.Point(333, 61)
        Me.BT_Path.Name = "BT_Path"
        Me.BT_Path.Size = New System.Drawing.Size(28, 31)
        Me.BT_Path.TabIndex = 6
        Me.BT_Path.UseVisualStyleBackColor = True
        '
        'BT_Aport
        '
        Me.BT_Aport.Image = CType(resources.GetObject("BT_Aport.Image"), System.Drawing.Image)
        Me.BT_Aport.Location = New System.Drawing.Point(333, 107)
        Me.BT_Aport.Name = "BT_Aport"
        Me.BT_Aport.Size = New System.Drawing.Size(28, 31)
        Me.BT_Aport.TabIndex = 7
        Me.BT_Aport.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label1.Location = New System.Drawing.Point(14, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Directorio de Trabajo:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label2.Location = New System.Drawing.Point(14, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Archivo de Aportaciones:"
        '
        'BT_Crear
        '
        Me.BT_Crear.Location = New System.Drawing.Point(286, 25)
        Me.BT_Crear.Name = "BT_Crear"
        Me.BT_Crear.Size = New System.Drawing.Size(75, 23)
        Me.BT_Crear.TabIndex = 0
        Me.BT_Crear.Text = "Crear"
        Me.BT_Crear.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label3.Location = New System.Drawing.Point(14, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Nombre del Proyecto:"
        '
        'TB_NomProyecto
        '
        Me.TB_NomProyecto.Location = New System.Drawing.Point(14, 28)
        Me.TB_NomProyecto.Name = "TB_NomProyecto"
        Me.TB_NomProyecto.Size = New System.Drawing.Size(266, 20)
        Me.TB_NomProyecto.TabIndex = 1
        Me.TB_NomProyecto.Text = "MashWin2"
        '
        'NuevoProy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(372, 145)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TB_NomProyecto)
        Me.Controls.Add(Me.BT_Crear)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BT_Aport)
        Me.Controls.Add(Me.BT_Path)
        Me.Controls.Add(Me.TB_Aport)
        Me.Controls.Add(Me.TB_Path)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NuevoProy"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Nuevo Proyecto"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB_Path As System.Windows.Forms.TextBox
    Friend WithEvents TB_Aport As System.Windows.Forms.TextBox
    Friend WithEvents BT_Path As System.Windows.Forms.Button
    Friend WithEvents BT_Aport As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BT_Crear As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TB_NomProyecto As System.Windows.Forms.TextBox
End Class
End Namespace
