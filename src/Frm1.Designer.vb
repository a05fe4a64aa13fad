<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm1
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents BoxFolder As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ButSelFolder As System.Windows.Forms.Button
	Friend WithEvents ButFind As System.Windows.Forms.Button
	Friend WithEvents LabelInfo As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm1))
        Me.BoxFolder = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButSelFolder = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButFind = New System.Windows.Forms.Button
        Me.LabelInfo = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BoxFolder
        '
        Me.BoxFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BoxFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BoxFolder.Location = New System.Drawing.Point(67, 160)
        Me.BoxFolder.Name = "BoxFolder"
        Me.BoxFolder.Size = New System.Drawing.Size(367, 20)
        Me.BoxFolder.TabIndex = 15
        Me.BoxFolder.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(65, 142)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(390, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Необходимо указать папку программы ""Предприниматель"""
        '
        'ButSelFolder
        '
        Me.ButSelFolder.BackColor = System.Drawing.SystemColors.Control
        Me.ButSelFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButSelFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ButSelFolder.ImageIndex = 0
        Me.ButSelFolder.ImageList = Me.ImageList1
        Me.ButSelFolder.Location = New System.Drawing.Point(433, 160)
        Me.ButSelFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.ButSelFolder.Name = "ButSelFolder"
        Me.ButSelFolder.Size = New System.Drawing.Size(21, 20)
        Me.ButSelFolder.TabIndex = 16
        Me.ButSelFolder.TabStop = False
        Me.ButSelFolder.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Red
        Me.ImageList1.Images.SetKeyName(0, "Точки.bmp")
        '
        'ButFind
        '
        Me.ButFind.BackColor = System.Drawing.SystemColors.Control
        Me.ButFind.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ButFind.Location = New System.Drawing.Point(353, 202)
        Me.ButFind.Name = "ButFind"
        Me.ButFind.Size = New System.Drawing.Size(101, 22)
        Me.ButFind.TabIndex = 17
        Me.ButFind.TabStop = False
        Me.ButFind.Text = "Найти папку"
        Me.ButFind.UseVisualStyleBackColor = False
        Me.ButFind.Visible = False
        '
        'LabelInfo
        '
        Me.LabelInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelInfo.ForeColor = System.Drawing.Color.DimGray
        Me.LabelInfo.Location = New System.Drawing.Point(43, 247)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(463, 44)
        Me.LabelInfo.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(26, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(470, 95)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "- Свойства документа ""Марка"", ""Госномер"", ""Пробег"" и т.д." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Свойство строки документа ""Масте" & _
            "р""." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Бланк для печати ""Заказ-наряд""." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Отчеты по маркам авт" & _
            "омобилей и выручки по мастерам."
        '
        'Frm1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(520, 350)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelInfo)
        Me.Controls.Add(Me.ButFind)
        Me.Controls.Add(Me.ButSelFolder)
        Me.Controls.Add(Me.BoxFolder)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm1"
        Me.Text = "Frm1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
