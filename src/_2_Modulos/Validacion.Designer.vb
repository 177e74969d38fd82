Namespace _2_Modulos
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Validacion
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
        Me.TB_InterCorrel = New System.Windows.Forms.TextBox()
        Me.TB_MesInicial = New System.Windows.Forms.TextBox()
        Me.TB_AnyoInicial = New System.Windows.Forms.TextBox()
        Me.TB_LongCalent = New System.Windows.Forms.TextBox()
        Me.TB_LongSeries = New System.Windows.Forms.TextBox()
        Me.TB_NumSeries = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DG_caudales = New System.Windows.Forms.DataGridView()
        Me.RB_No = New System.Windows.Forms.RadioButton()
        Me.RB_Si = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GB_DesTemporal = New System.Windows.Forms.GroupBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Label8 = New System.Windows.Forms.Label()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DG_caudales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_DesTemporal.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.BT_Next.Location = New System.Drawing.Point(16, 13)
        Me.BT_Next.Name = "BT_Next"
        Me.BT_Next.Size = New System.Drawing.Size(163, 23)
        Me.BT_Next.TabIndex = 5
        Me.BT_Next.Text = "Calcular Series y Analizar"
        Me.BT_Next.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TB_InterCorrel)
        Me.GroupBox1.Controls.Add(Me.TB_MesInicial)
        Me.GroupBox1.Controls.Add(Me.TB_AnyoInicial)
        Me.GroupBox1.Controls.Add(Me.TB_LongCalent)
        Me.GroupBox1.Controls.Add(Me.TB_LongSeries)
        Me.GroupBox1.Controls.Add(Me.TB_NumSeries)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 236)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(642, 178)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Características de la síntesis"
        '
        'TB_InterCorrel
        '
        Me.TB_InterCorrel.Enabled = False
        Me.TB_InterCorrel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_InterCorrel.Location = New System.Drawing.Point(385, 152)
        Me.TB_InterCorrel.Name = "TB_InterCorrel"
        Me.TB_InterCorrel.Size = New System.Drawing.Size(100, 20)
        Me.TB_InterCorrel.TabIndex = 11
        Me.TB_InterCorrel.Text = "10"
        '
        'TB_MesInicial
        '
        Me.TB_MesInicial.Enabled = False
        Me.TB_MesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_MesInicial.Location = New System.Drawing.Point(385, 126)
        Me.TB_MesInicial.Name = "TB_MesInicial"
        Me.TB_MesInicial.Size = New System.Drawing.Size(100, 20)
        Me.TB_MesInicial.TabIndex = 10
        Me.TB_MesInicial.Text = "10"
        '
        'TB_AnyoInicial
        '
        Me.TB_AnyoInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_AnyoInicial.Location = New System.Drawing.Point(385, 100)
        Me.TB_AnyoInicial.Name = "TB_AnyoInicial"
        Me.TB_AnyoInicial.Size = New System.Drawing.Size(100, 20)
        Me.TB_AnyoInicial.TabIndex = 9
        Me.TB_AnyoInicial.Text = "2000"
        '
        'TB_LongCalent
        '
        Me.TB_LongCalent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_LongCalent.Location = New System.Drawing.Point(385, 74)
        Me.TB_LongCalent.Name = "TB_LongCalent"
        Me.TB_LongCalent.Size = New System.Drawing.Size(100, 20)
        Me.TB_LongCalent.TabIndex = 8
        Me.TB_LongCalent.Text = "2"
        '
        'TB_LongSeries
        '
        Me.TB_LongSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_LongSeries.Location = New System.Drawing.Point(385, 48)
        Me.TB_LongSeries.Name = "TB_LongSeries"
        Me.TB_LongSeries.Size = New System.Drawing.Size(100, 20)
        Me.TB_LongSeries.TabIndex = 7
        Me.TB_LongSeries.Text = "20"
        '
        'TB_NumSeries
        '
        Me.TB_NumSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_NumSeries.Location = New System.Drawing.Point(385, 22)
        Me.TB_NumSeries.Name = "TB_NumSeries"
        Me.TB_NumSeries.Size = New System.Drawing.Size(100, 20)
        Me.TB_NumSeries.TabIndex = 6
        Me.TB_NumSeries.Text = "100"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(10, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(308, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Número de intervalos de desfase temporal de los correlogramas:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(285, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Mes incial de las series sintéticas (1=enero...12=diciembre):"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(166, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Año inicial de las series sintéticas:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(348, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Longitud del periodo de calentamiento (en años adicionales a las series):"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(286, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Longitud de cada serie sintética de aportaciones (en años):"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(266, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Número de series sintéticas de aportaciones a generar:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.DG_caudales)
        Me.GroupBox2.Controls.Add(Me.RB_No)
        Me.GroupBox2.Controls.Add(Me.RB_Si)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(312, 227)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Caudales previos a los iniciales"
        '
        'DG_caudales
        '
        Me.DG_caudales.AllowUserToAddRows = False
        Me.DG_caudales.AllowUserToDeleteRows = False
        Me.DG_caudales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DG_caudales.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DG_caudales.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG_caudales.Location = New System.Drawing.Point(13, 43)
        Me.DG_caudales.Name = "DG_caudales"
        Me.DG_caudales.Size = New System.Drawing.Size(274, 124)
        Me.DG_caudales.TabIndex = 5
        '
        'RB_No
        '
        Me.RB_No.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RB_No.AutoSize = True
        Me.RB_No.Checked = True
        Me.RB_No.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_No.Location = New System.Drawing.Point(251, 196)
        Me.RB_No.Name = "RB_No"
        Me.RB_No.Size = New System.Drawing.Size(39, 17)
        Me.RB_No.TabIndex = 4
        Me.RB_No.TabStop = True
        Me.RB_No.Text = "No"
        Me.RB_No.UseVisualStyleBackColor = True
        '
        'RB_Si
        '
        Me.RB_Si.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RB_Si.AutoSize = True
        Me.RB_Si.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Si.Location = New System.Drawing.Point(251, 173)
        Me.RB_Si.Name = "RB_Si"
        Me.RB_Si.Size = New System.Drawing.Size(36, 17)
        Me.RB_Si.TabIndex = 3
        Me.RB_Si.Text = "Sí"
        Me.RB_Si.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(10, 187)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(231, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Desea anular los caudales sintéticos negativos:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(224, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Introduzca los caudales previos a los iniciales:"
        '
        'GB_DesTemporal
        '
        Me.GB_DesTemporal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GB_DesTemporal.Controls.Add(Me.DataGridView2)
        Me.GB_DesTemporal.Controls.Add(Me.Label8)
        Me.GB_DesTemporal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB_DesTemporal.Location = New System.Drawing.Point(321, 3)
        Me.GB_DesTemporal.Name = "GB_DesTemporal"
        Me.GB_DesTemporal.Size = New System.Drawing.Size(324, 227)
        Me.GB_DesTemporal.TabIndex = 3
        Me.GB_DesTemporal.TabStop = False
        Me.GB_DesTemporal.Text = "Desagregación Temporal"
        '
        'DataGridView2
        '
        Me.DataGridView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(17, 42)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.Size = New System.Drawing.Size(274, 124)
        Me.DataGridView2.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(17, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(242, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Introduzca las aportaciones previas a las iniciales:"
        '
        'Validacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GB_DesTemporal)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "Validacion"
        Me.Size = New System.Drawing.Size(648, 470)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DG_caudales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_DesTemporal.ResumeLayout(False)
        Me.GB_DesTemporal.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TB_InterCorrel As System.Windows.Forms.TextBox
    Friend WithEvents TB_MesInicial As System.Windows.Forms.TextBox
    Friend WithEvents TB_AnyoInicial As System.Windows.Forms.TextBox
    Friend WithEvents TB_LongCalent As System.Windows.Forms.TextBox
    Friend WithEvents TB_LongSeries As System.Windows.Forms.TextBox
    Friend WithEvents TB_NumSeries As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DG_caudales As System.Windows.Forms.DataGridView
    Friend WithEvents RB_No As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Si As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GB_DesTemporal As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BT_Next As System.Windows.Forms.Button

End Class
End Namespace
