Namespace _2_Modulos
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SeleccionSeries
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.BT_Next = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RB_UTF8 = New System.Windows.Forms.RadioButton()
        Me.RB_ANSI = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LB_Periodo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LB_NumSeries = New System.Windows.Forms.Label()
        Me.LB_NomProy = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LB_path = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LB_Aporta = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.CLB_Series = New System.Windows.Forms.CheckedListBox()
        Me.BT_DeselTodo = New System.Windows.Forms.Button()
        Me.BT_SeleccTodo = New System.Windows.Forms.Button()
        Me.TB_Aportaciones = New System.Windows.Forms.RichTextBox()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 388)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.BT_Next)
        Me.SplitContainer3.Panel2Collapsed = True
        Me.SplitContainer3.Size = New System.Drawing.Size(648, 50)
        Me.SplitContainer3.SplitterDistance = 25
        Me.SplitContainer3.TabIndex = 1
        '
        'BT_Next
        '
        Me.BT_Next.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BT_Next.Location = New System.Drawing.Point(13, 15)
        Me.BT_Next.Name = "BT_Next"
        Me.BT_Next.Size = New System.Drawing.Size(192, 23)
        Me.BT_Next.TabIndex = 0
        Me.BT_Next.Text = "Analizar Series Seleccionadas"
        Me.BT_Next.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(648, 388)
        Me.SplitContainer1.SplitterDistance = 117
        Me.SplitContainer1.TabIndex = 101
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.RB_UTF8)
        Me.GroupBox2.Controls.Add(Me.RB_ANSI)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(497, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(148, 113)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Codificación"
        '
        'RB_UTF8
        '
        Me.RB_UTF8.AutoSize = True
        Me.RB_UTF8.Checked = True
        Me.RB_UTF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_UTF8.Location = New System.Drawing.Point(15, 32)
        Me.RB_UTF8.Name = "RB_UTF8"
        Me.RB_UTF8.Size = New System.Drawing.Size(55, 17)
        Me.RB_UTF8.TabIndex = 9
        Me.RB_UTF8.TabStop = True
        Me.RB_UTF8.Text = "UTF-8"
        Me.RB_UTF8.UseVisualStyleBackColor = True
        '
        'RB_ANSI
        '
        Me.RB_ANSI.AutoSize = True
        Me.RB_ANSI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_ANSI.Location = New System.Drawing.Point(15, 76)
        Me.RB_ANSI.Name = "RB_ANSI"
        Me.RB_ANSI.Size = New System.Drawing.Size(50, 17)
        Me.RB_ANSI.TabIndex = 8
        Me.RB_ANSI.Text = "ANSI"
        Me.RB_ANSI.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LB_Periodo)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.LB_NumSeries)
        Me.GroupBox1.Controls.Add(Me.LB_NomProy)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.LB_path)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.LB_Aporta)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 114)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Información del Proyecto"
        '
        'LB_Periodo
        '
        Me.LB_Periodo.AutoSize = True
        Me.LB_Periodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_Periodo.Location = New System.Drawing.Point(122, 96)
        Me.LB_Periodo.Name = "LB_Periodo"
        Me.LB_Periodo.Size = New System.Drawing.Size(126, 13)
        Me.LB_Periodo.TabIndex = 11
        Me.LB_Periodo.Text = "Archivo de Aportaciones:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label1.Location = New System.Drawing.Point(7, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nombre del Proyecto: "
        '
        'LB_NumSeries
        '
        Me.LB_NumSeries.AutoSize = True
        Me.LB_NumSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_NumSeries.Location = New System.Drawing.Point(122, 80)
        Me.LB_NumSeries.Name = "LB_NumSeries"
        Me.LB_NumSeries.Size = New System.Drawing.Size(126, 13)
        Me.LB_NumSeries.TabIndex = 10
        Me.LB_NumSeries.Text = "Archivo de Aportaciones:"
        '
        'LB_NomProy
        '
        Me.LB_NomProy.AutoSize = True
        Me.LB_NomProy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_NomProy.Location = New System.Drawing.Point(163, 16)
        Me.LB_NomProy.Name = "LB_NomProy"
        Me.LB_NomProy.Size = New System.Drawing.Size(112, 13)
        Me.LB_NomProy.TabIndex = 1
        Me.LB_NomProy.Text = "Nombre del Proyecto: "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label2.Location = New System.Drawing.Point(7, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Directorio de trabajo:"
        '
        'LB_path
        '
        Me.LB_path.AutoSize = True
        Me.LB_path.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_path.Location = New System.Drawing.Point(163, 32)
        Me.LB_path.Name = "LB_path"
        Me.LB_path.Size = New System.Drawing.Size(105, 13)
        Me.LB_path.TabIndex = 3
        Me.LB_path.Text = "Directorio de trabajo:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label6.Location = New System.Drawing.Point(7, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Periodo:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label3.Location = New System.Drawing.Point(7, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Archivo de Aportaciones:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label5.Location = New System.Drawing.Point(7, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Número de series:"
        '
        'LB_Aporta
        '
        Me.LB_Aporta.AutoSize = True
        Me.LB_Aporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_Aporta.Location = New System.Drawing.Point(163, 48)
        Me.LB_Aporta.Name = "LB_Aporta"
        Me.LB_Aporta.Size = New System.Drawing.Size(126, 13)
        Me.LB_Aporta.TabIndex = 5
        Me.LB_Aporta.Text = "Archivo de Aportaciones:"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TB_Aportaciones)
        Me.SplitContainer2.Size = New System.Drawing.Size(648, 267)
        Me.SplitContainer2.SplitterDistance = 164
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.CLB_Series)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.BT_DeselTodo)
        Me.SplitContainer4.Panel2.Controls.Add(Me.BT_SeleccTodo)
        Me.SplitContainer4.Size = New System.Drawing.Size(164, 267)
        Me.SplitContainer4.SplitterDistance = 200
        Me.SplitContainer4.TabIndex = 1
        '
        'CLB_Series
        '
        Me.CLB_Series.CheckOnClick = True
        Me.CLB_Series.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CLB_Series.FormattingEnabled = True
        Me.CLB_Series.Location = New System.Drawing.Point(0, 0)
        Me.CLB_Series.Name = "CLB_Series"
        Me.CLB_Series.Size = New System.Drawing.Size(164, 200)
        Me.CLB_Series.TabIndex = 0
        '
        'BT_DeselTodo
        '
        Me.BT_DeselTodo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BT_DeselTodo.Location = New System.Drawing.Point(18, 34)
        Me.BT_DeselTodo.Name = "BT_DeselTodo"
        Me.BT_DeselTodo.Size = New System.Drawing.Size(130, 23)
        Me.BT_DeselTodo.TabIndex = 1
        Me.BT_DeselTodo.Text = "Deseleccionar Todas"
        Me.BT_DeselTodo.UseVisualStyleBackColor = True
        '
        'BT_SeleccTodo
        '
        Me.BT_SeleccTodo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BT_SeleccTodo.Location = New System.Drawing.Point(18, 5)
        Me.BT_SeleccTodo.Name = "BT_SeleccTodo"
        Me.BT_SeleccTodo.Size = New System.Drawing.Size(130, 23)
        Me.BT_SeleccTodo.TabIndex = 0
        Me.BT_SeleccTodo.Text = "Seleccionar Todas"
        Me.BT_SeleccTodo.UseVisualStyleBackColor = True
        '
        'TB_Aportaciones
        '
        Me.TB_Aportaciones.BackColor = System.Drawing.SystemColors.HighlightText
        Me.TB_Aportaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_Aportaciones.Location = New System.Drawing.Point(0, 0)
        Me.TB_Aportaciones.Name = "TB_Aportaciones"
        Me.TB_Aportaciones.ReadOnly = True
        Me.TB_Aportaciones.Size = New System.Drawing.Size(480, 267)
        Me.TB_Aportaciones.TabIndex = 0
        Me.TB_Aportaciones.Text = ""
        Me.TB_Aportaciones.WordWrap = False
        '
        'SeleccionSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.SplitContainer3)
        Me.Name = "SeleccionSeries"
        Me.Size = New System.Drawing.Size(648, 438)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents BT_Next As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_UTF8 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ANSI As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LB_Periodo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LB_NumSeries As System.Windows.Forms.Label
    Friend WithEvents LB_NomProy As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LB_path As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LB_Aporta As System.Windows.Forms.Label
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents CLB_Series As System.Windows.Forms.CheckedListBox
    Friend WithEvents TB_Aportaciones As System.Windows.Forms.RichTextBox
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents BT_DeselTodo As System.Windows.Forms.Button
    Friend WithEvents BT_SeleccTodo As System.Windows.Forms.Button

End Class
End Namespace
