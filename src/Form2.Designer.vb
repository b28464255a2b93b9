<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelRadius = New System.Windows.Forms.Label()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.LabelColors = New System.Windows.Forms.Label()
        Me.NumericRadius = New System.Windows.Forms.NumericUpDown()
        Me.NumericWidth = New System.Windows.Forms.NumericUpDown()
        Me.NumericHeight = New System.Windows.Forms.NumericUpDown()
        Me.NumericColors = New System.Windows.Forms.NumericUpDown()
        Me.ButtonApply = New System.Windows.Forms.Button()
        CType(Me.NumericRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericColors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelRadius
        '
        Me.LabelRadius.AutoSize = True
        Me.LabelRadius.Location = New System.Drawing.Point(12, 14)
        Me.LabelRadius.Name = "LabelRadius"
        Me.LabelRadius.TabIndex = 0
        Me.LabelRadius.Text = "Радиус кружка"
        '
        'LabelWidth
        '
        Me.LabelWidth.AutoSize = True
        Me.LabelWidth.Location = New System.Drawing.Point(12, 54)
        Me.LabelWidth.Name = "LabelWidth"
        Me.LabelWidth.TabIndex = 2
        Me.LabelWidth.Text = "Ширина поля"
        '
        'LabelHeight
        '
        Me.LabelHeight.AutoSize = True
        Me.LabelHeight.Location = New System.Drawing.Point(12, 94)
        Me.LabelHeight.Name = "LabelHeight"
        Me.LabelHeight.TabIndex = 4
        Me.LabelHeight.Text = "Высота поля"
        '
        'LabelColors
        '
        Me.LabelColors.AutoSize = True
        Me.LabelColors.Location = New System.Drawing.Point(12, 134)
        Me.LabelColors.Name = "LabelColors"
        Me.LabelColors.TabIndex = 6
        Me.LabelColors.Text = "Число цветов"
        '
        'NumericRadius
        '
        Me.NumericRadius.Location = New System.Drawing.Point(180, 12)
        Me.NumericRadius.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericRadius.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumericRadius.Name = "NumericRadius"
        Me.NumericRadius.Size = New System.Drawing.Size(80, 30)
        Me.NumericRadius.TabIndex = 1
        Me.NumericRadius.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'NumericWidth
        '
        Me.NumericWidth.Location = New System.Drawing.Point(180, 52)
        Me.NumericWidth.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumericWidth.Name = "NumericWidth"
        Me.NumericWidth.Size = New System.Drawing.Size(80, 30)
        Me.NumericWidth.TabIndex = 3
        Me.NumericWidth.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'NumericHeight
        '
        Me.NumericHeight.Location = New System.Drawing.Point(180, 92)
        Me.NumericHeight.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumericHeight.Name = "NumericHeight"
        Me.NumericHeight.Size = New System.Drawing.Size(80, 30)
        Me.NumericHeight.TabIndex = 5
        Me.NumericHeight.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'NumericColors
        '
        Me.NumericColors.Location = New System.Drawing.Point(180, 132)
        Me.NumericColors.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericColors.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumericColors.Name = "NumericColors"
        Me.NumericColors.Size = New System.Drawing.Size(80, 30)
        Me.NumericColors.TabIndex = 7
        Me.NumericColors.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'ButtonApply
        '
        Me.ButtonApply.Location = New System.Drawing.Point(90, 176)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(158, 48)
        Me.ButtonApply.TabIndex = 8
        Me.ButtonApply.Text = "Применить"
        Me.ButtonApply.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 240)
        Me.Controls.Add(Me.ButtonApply)
        Me.Controls.Add(Me.NumericColors)
        Me.Controls.Add(Me.NumericHeight)
        Me.Controls.Add(Me.NumericWidth)
        Me.Controls.Add(Me.NumericRadius)
        Me.Controls.Add(Me.LabelColors)
        Me.Controls.Add(Me.LabelHeight)
        Me.Controls.Add(Me.LabelWidth)
        Me.Controls.Add(Me.LabelRadius)
        Me.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.Text = "Настройки"
        CType(Me.NumericRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericColors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelRadius As System.Windows.Forms.Label
    Friend WithEvents LabelWidth As System.Windows.Forms.Label
    Friend WithEvents LabelHeight As System.Windows.Forms.Label
    Friend WithEvents LabelColors As System.Windows.Forms.Label
    Friend WithEvents NumericRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericColors As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonApply As System.Windows.Forms.Button

End Class
