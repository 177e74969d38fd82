Namespace _2_Modulos
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Calibracion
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CB_Temporal = New System.Windows.Forms.CheckBox()
        Me.CB_Espacial = New System.Windows.Forms.CheckBox()
        Me.RB_ARMA = New System.Windows.Forms.RadioButton()
        Me.RB_AR2 = New System.Windows.Forms.RadioButton()
        Me.RB_AR = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CB_principales = New System.Windows.Forms.ComboBox()
        Me.LB_Con = New System.Windows.Forms.ListBox()
        Me.LB_Sin = New System.Windows.Forms.ListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CLB_Principales = New System.Windows.Forms.CheckedListBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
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
        Me.SplitContainer1.Panel2Collapsed = True
        Me.SplitContainer1.Size = New System.Drawing.Size(648, 50)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 0
        '
        'BT_Next
        '
        Me.BT_Next.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BT_Next.Location = New System.Drawing.Point(16, 3)
        Me.BT_Next.Name = "BT_Next"
        Me.BT_Next.Size = New System.Drawing.Size(243, 44)
        Me.BT_Next.TabIndex = 5
        Me.BT_Next.Text = "Calcular parámetros modelo correlación temporal y series residuales"
        Me.BT_Next.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CB_Temporal)
        Me.GroupBox1.Controls.Add(Me.CB_Espacial)
        Me.GroupBox1.Controls.Add(Me.RB_ARMA)
        Me.GroupBox1.Controls.Add(Me.RB_AR2)
        Me.GroupBox1.Controls.Add(Me.RB_AR)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(289, 200)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Esquema de modelación"
        '
        'CB_Temporal
        '
        Me.CB_Temporal.AutoSize = True
        Me.CB_Temporal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Temporal.Location = New System.Drawing.Point(13, 155)
        Me.CB_Temporal.Name = "CB_Temporal"
        Me.CB_Temporal.Size = New System.Drawing.Size(272, 17)
        Me.CB_Temporal.TabIndex = 5
        Me.CB_Temporal.Text = "Desagregación temporal de Lane (anual o mensual)."
        Me.CB_Temporal.UseVisualStyleBackColor = True
        '
        'CB_Espacial
        '
        Me.CB_Espacial.AutoSize = True
        Me.CB_Espacial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Espacial.Location = New System.Drawing.Point(13, 132)
        Me.CB_Espacial.Name = "CB_Espacial"
        Me.CB_Espacial.Size = New System.Drawing.Size(185, 17)
        Me.CB_Espacial.TabIndex = 4
        Me.CB_Espacial.Text = "Desagregación espacial de Lane."
        Me.CB_Espacial.UseVisualStyleBackColor = True
        '
        'RB_ARMA
        '
        Me.RB_ARMA.AutoSize = True
        Me.RB_ARMA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_ARMA.Location = New System.Drawing.Point(22, 95)
        Me.RB_ARMA.Name = "RB_ARMA"
        Me.RB_ARMA.Size = New System.Drawing.Size(80, 17)
        Me.RB_ARMA.TabIndex = 3
        Me.RB_ARMA.Text = "ARMA (1,1)"
        Me.RB_ARMA.UseVisualStyleBackColor = True
        '
        'RB_AR2
        '
        Me.RB_AR2.AutoSize = True
        Me.RB_AR2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_AR2.Location = New System.Drawing.Point(22, 72)
        Me.RB_AR2.Name = "RB_AR2"
        Me.RB_AR2.Size = New System.Drawing.Size(55, 17)
        Me.RB_AR2.TabIndex = 2
        Me.RB_AR2.Text = "AR (2)"
        Me.RB_AR2.UseVisualStyleBackColor = True
        '
        'RB_AR
        '
        Me.RB_AR.AutoSize = True
        Me.RB_AR.Checked = True
        Me.RB_AR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_AR.Location = New System.Drawing.Point(22, 49)
        Me.RB_AR.Name = "RB_AR"
        Me.RB_AR.Size = New System.Drawing.Size(55, 17)
        Me.RB_AR.TabIndex = 1
        Me.RB_AR.TabStop = True
        Me.RB_AR.Text = "AR (1)"
        Me.RB_AR.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Modelación ARMA:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(298, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(347, 411)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Modelo de desagregación espacial de Lane"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Button2)
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Controls.Add(Me.CB_principales)
        Me.GroupBox4.Controls.Add(Me.LB_Con)
        Me.GroupBox4.Controls.Add(Me.LB_Sin)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(6, 206)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(335, 199)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Estaciones secundarias"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(190, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Estación Principal:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(148, 129)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(38, 37)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "<--"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(148, 86)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 37)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "-->"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CB_principales
        '
        Me.CB_principales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_principales.FormattingEnabled = True
        Me.CB_principales.Location = New System.Drawing.Point(193, 35)
        Me.CB_principales.Name = "CB_principales"
        Me.CB_principales.Size = New System.Drawing.Size(136, 21)
        Me.CB_principales.TabIndex = 2
        '
        'LB_Con
        '
        Me.LB_Con.FormattingEnabled = True
        Me.LB_Con.Location = New System.Drawing.Point(193, 59)
        Me.LB_Con.Name = "LB_Con"
        Me.LB_Con.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LB_Con.Size = New System.Drawing.Size(136, 134)
        Me.LB_Con.TabIndex = 1
        '
        'LB_Sin
        '
        Me.LB_Sin.FormattingEnabled = True
        Me.LB_Sin.Location = New System.Drawing.Point(6, 59)
        Me.LB_Sin.Name = "LB_Sin"
        Me.LB_Sin.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LB_Sin.Size = New System.Drawing.Size(136, 134)
        Me.LB_Sin.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.CLB_Principales)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(6, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(335, 168)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Estaciones principales"
        '
        'CLB_Principales
        '
        Me.CLB_Principales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CLB_Principales.CheckOnClick = True
        Me.CLB_Principales.FormattingEnabled = True
        Me.CLB_Principales.Location = New System.Drawing.Point(6, 19)
        Me.CLB_Principales.Name = "CLB_Principales"
        Me.CLB_Principales.Size = New System.Drawing.Size(323, 139)
        Me.CLB_Principales.TabIndex = 0
        '
        'Calibracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "Calibracion"
        Me.Size = New System.Drawing.Size(648, 470)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BT_Next As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CB_Temporal As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Espacial As System.Windows.Forms.CheckBox
    Friend WithEvents RB_ARMA As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AR2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AR As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CLB_Principales As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_principales As System.Windows.Forms.ComboBox
    Friend WithEvents LB_Con As System.Windows.Forms.ListBox
    Friend WithEvents LB_Sin As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
End Namespace
