Namespace _2_Modulos
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NormalizacionMens
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.BT_Next = New System.Windows.Forms.Button()
        Me.LB_Estac = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LB_b = New System.Windows.Forms.Label()
        Me.LB_a = New System.Windows.Forms.Label()
        Me.TB_b = New System.Windows.Forms.TextBox()
        Me.TB_a = New System.Windows.Forms.TextBox()
        Me.BT_Asignar = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DG_funciones = New System.Windows.Forms.DataGridView()
        Me.funcion = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.a = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.b = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RB_Asignacion = New System.Windows.Forms.RadioButton()
        Me.RB_Consulta = New System.Windows.Forms.RadioButton()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG_funciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 420)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.BT_Next)
        '
        'SplitContainer1.Panel2Collapsed
        '
        Me.SplitContainer1.Panel2Collapsed = True
        Me.SplitContainer1.Size = New System.Drawing.Size(648, 50)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 0
        '
        'BT_Next
        '
        Me.BT_Next.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BT_Next.Location = New System.Drawing.Point(13, 15)
        Me.BT_Next.Name = "BT_Next"
        Me.BT_Next.Size = New System.Drawing.Size(187, 23)
        Me.BT_Next.TabIndex = 3
        Me.BT_Next.Text = "Calcular Series Normalizadas"
        Me.BT_Next.UseVisualStyleBackColor = True
        '
        'LB_Estac
        '
        Me.LB_Estac.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LB_Estac.FormattingEnabled = True
        Me.LB_Estac.Location = New System.Drawing.Point(13, 34)
        Me.LB_Estac.Name = "LB_Estac"
        Me.LB_Estac.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LB_Estac.Size = New System.Drawing.Size(158, 303)
        Me.LB_Estac.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LB_b)
        Me.GroupBox1.Controls.Add(Me.LB_a)
        Me.GroupBox1.Controls.Add(Me.TB_b)
        Me.GroupBox1.Controls.Add(Me.TB_a)
        Me.GroupBox1.Controls.Add(Me.BT_Asignar)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DG_funciones)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(177, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(468, 332)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Funciones de normalización por mes"
        '
        'LB_b
        '
        Me.LB_b.AutoSize = True
        Me.LB_b.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_b.Location = New System.Drawing.Point(361, 139)
        Me.LB_b.Name = "LB_b"
        Me.LB_b.Size = New System.Drawing.Size(16, 13)
        Me.LB_b.TabIndex = 8
        Me.LB_b.Text = "b:"
        Me.LB_b.Visible = False
        '
        'LB_a
        '
        Me.LB_a.AutoSize = True
        Me.LB_a.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_a.Location = New System.Drawing.Point(361, 94)
        Me.LB_a.Name = "LB_a"
        Me.LB_a.Size = New System.Drawing.Size(16, 13)
        Me.LB_a.TabIndex = 7
        Me.LB_a.Text = "a:"
        Me.LB_a.Visible = False
        '
        'TB_b
        '
        Me.TB_b.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_b.Location = New System.Drawing.Point(361, 155)
        Me.TB_b.Name = "TB_b"
        Me.TB_b.Size = New System.Drawing.Size(53, 20)
        Me.TB_b.TabIndex = 6
        Me.TB_b.Visible = False
        '
        'TB_a
        '
        Me.TB_a.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_a.Location = New System.Drawing.Point(361, 113)
        Me.TB_a.Name = "TB_a"
        Me.TB_a.Size = New System.Drawing.Size(53, 20)
        Me.TB_a.TabIndex = 5
        Me.TB_a.Visible = False
        '
        'BT_Asignar
        '
        Me.BT_Asignar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BT_Asignar.Location = New System.Drawing.Point(358, 303)
        Me.BT_Asignar.Name = "BT_Asignar"
        Me.BT_Asignar.Size = New System.Drawing.Size(104, 23)
        Me.BT_Asignar.TabIndex = 4
        Me.BT_Asignar.Text = "Asignar Función"
        Me.BT_Asignar.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Q^0.5", "Ln (Q+1)", "Ln (Ln (Q+1) +1)", "(Q-a)^b", "Q"})
        Me.ComboBox1.Location = New System.Drawing.Point(361, 61)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(96, 21)
        Me.ComboBox1.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(363, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "los meses:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(358, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Asignar a todos"
        '
        'DG_funciones
        '
        Me.DG_funciones.AllowUserToAddRows = False
        Me.DG_funciones.AllowUserToDeleteRows = False
        Me.DG_funciones.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DG_funciones.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG_funciones.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.funcion, Me.a, Me.b})
        Me.DG_funciones.Location = New System.Drawing.Point(6, 19)
        Me.DG_funciones.Name = "DG_funciones"
        Me.DG_funciones.Size = New System.Drawing.Size(346, 307)
        Me.DG_funciones.TabIndex = 0
        '
        'funcion
        '
        Me.funcion.HeaderText = "Función"
        Me.funcion.Items.AddRange(New Object() {"Q^0.5", "Ln (Q+1)", "Ln (Ln (Q+1) +1)", "(Q-a)^b", "Q"})
        Me.funcion.Name = "funcion"
        Me.funcion.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'a
        '
        Me.a.HeaderText = "a"
        Me.a.Name = "a"
        '
        'b
        '
        Me.b.HeaderText = "b"
        Me.b.Name = "b"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(177, 353)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(468, 61)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Transformación Wilson-Hilferty"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(21, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Redes Neuronales..."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label4.Location = New System.Drawing.Point(13, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Seleccion de estaciones:"
        '
        'RB_Asignacion
        '
        Me.RB_Asignacion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RB_Asignacion.AutoSize = True
        Me.RB_Asignacion.Checked = True
        Me.RB_Asignacion.Location = New System.Drawing.Point(16, 356)
        Me.RB_Asignacion.Name = "RB_Asignacion"
        Me.RB_Asignacion.Size = New System.Drawing.Size(77, 17)
        Me.RB_Asignacion.TabIndex = 7
        Me.RB_Asignacion.TabStop = True
        Me.RB_Asignacion.Text = "Asignación"
        Me.RB_Asignacion.UseVisualStyleBackColor = True
        '
        'RB_Consulta
        '
        Me.RB_Consulta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RB_Consulta.AutoSize = True
        Me.RB_Consulta.Location = New System.Drawing.Point(16, 382)
        Me.RB_Consulta.Name = "RB_Consulta"
        Me.RB_Consulta.Size = New System.Drawing.Size(66, 17)
        Me.RB_Consulta.TabIndex = 8
        Me.RB_Consulta.Text = "Consulta"
        Me.RB_Consulta.UseVisualStyleBackColor = True
        '
        'NormalizacionMens
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RB_Consulta)
        Me.Controls.Add(Me.RB_Asignacion)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LB_Estac)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "NormalizacionMens"
        Me.Size = New System.Drawing.Size(648, 470)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG_funciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BT_Next As System.Windows.Forms.Button
    Friend WithEvents LB_Estac As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DG_funciones As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BT_Asignar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents funcion As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents a As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents b As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RB_Asignacion As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Consulta As System.Windows.Forms.RadioButton
    Friend WithEvents LB_b As System.Windows.Forms.Label
    Friend WithEvents LB_a As System.Windows.Forms.Label
    Friend WithEvents TB_b As System.Windows.Forms.TextBox
    Friend WithEvents TB_a As System.Windows.Forms.TextBox

End Class
End Namespace
