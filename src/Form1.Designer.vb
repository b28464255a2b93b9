<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TimerFall = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonNewGame = New System.Windows.Forms.Button()
        Me.TimerPausing = New System.Windows.Forms.Timer(Me.components)
        Me.TimerIncrease = New System.Windows.Forms.Timer(Me.components)
        Me.TimerCount = New System.Windows.Forms.Timer(Me.components)
        Me.LabelTime = New System.Windows.Forms.Label()
        Me.LabelScore = New System.Windows.Forms.Label()
        Me.ButtonSettings = New System.Windows.Forms.Button()
        Me.ButtonStopGame = New System.Windows.Forms.Button()
        Me.ButtonExit = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(15, 15)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(598, 615)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'TimerFall
        '
        Me.TimerFall.Interval = 10
        '
        'ButtonNewGame
        '
        Me.ButtonNewGame.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonNewGame.Location = New System.Drawing.Point(684, 274)
        Me.ButtonNewGame.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.ButtonNewGame.Name = "ButtonNewGame"
        Me.ButtonNewGame.Size = New System.Drawing.Size(158, 48)
        Me.ButtonNewGame.TabIndex = 1
        Me.ButtonNewGame.Text = "Новая игра"
        Me.ButtonNewGame.UseVisualStyleBackColor = True
        '
        'TimerPausing
        '
        Me.TimerPausing.Interval = 200
        '
        'TimerIncrease
        '
        Me.TimerIncrease.Interval = 10
        '
        'TimerCount
        '
        Me.TimerCount.Interval = 1000
        '
        'LabelTime
        '
        Me.LabelTime.AutoSize = True
        Me.LabelTime.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelTime.Location = New System.Drawing.Point(676, 102)
        Me.LabelTime.Name = "LabelTime"
        Me.LabelTime.Size = New System.Drawing.Size(102, 40)
        Me.LabelTime.TabIndex = 2
        Me.LabelTime.Text = "Label1"
        '
        'LabelScore
        '
        Me.LabelScore.AutoSize = True
        Me.LabelScore.Font = New System.Drawing.Font("Comic Sans MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelScore.Location = New System.Drawing.Point(676, 142)
        Me.LabelScore.Name = "LabelScore"
        Me.LabelScore.Size = New System.Drawing.Size(107, 40)
        Me.LabelScore.TabIndex = 3
        Me.LabelScore.Text = "Label2"
        '
        'ButtonSettings
        '
        Me.ButtonSettings.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSettings.Location = New System.Drawing.Point(684, 388)
        Me.ButtonSettings.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.ButtonSettings.Name = "ButtonSettings"
        Me.ButtonSettings.Size = New System.Drawing.Size(158, 48)
        Me.ButtonSettings.TabIndex = 5
        Me.ButtonSettings.Text = "Настройки"
        Me.ButtonSettings.UseVisualStyleBackColor = True
        '
        'ButtonStopGame
        '
        Me.ButtonStopGame.Enabled = False
        Me.ButtonStopGame.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonStopGame.Location = New System.Drawing.Point(684, 331)
        Me.ButtonStopGame.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.ButtonStopGame.Name = "ButtonStopGame"
        Me.ButtonStopGame.Size = New System.Drawing.Size(158, 48)
        Me.ButtonStopGame.TabIndex = 6
        Me.ButtonStopGame.Text = "Закончить игру"
        Me.ButtonStopGame.UseVisualStyleBackColor = True
        '
        'ButtonExit
        '
        Me.ButtonExit.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonExit.Location = New System.Drawing.Point(684, 445)
        Me.ButtonExit.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(158, 48)
        Me.ButtonExit.TabIndex = 7
        Me.ButtonExit.Text = "Выход"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(960, 648)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.ButtonStopGame)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonSettings)
        Me.Controls.Add(Me.LabelScore)
        Me.Controls.Add(Me.LabelTime)
        Me.Controls.Add(Me.ButtonNewGame)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Name = "Form1"
        Me.Text = "Block Destroyer by drametro"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TimerFall As System.Windows.Forms.Timer
    Friend WithEvents ButtonNewGame As System.Windows.Forms.Button
    Friend WithEvents TimerPausing As System.Windows.Forms.Timer
    Friend WithEvents TimerIncrease As System.Windows.Forms.Timer
    Friend WithEvents TimerCount As System.Windows.Forms.Timer
    Friend WithEvents LabelTime As System.Windows.Forms.Label
    Friend WithEvents LabelScore As System.Windows.Forms.Label
    Friend WithEvents ButtonSettings As System.Windows.Forms.Button
    Friend WithEvents ButtonStopGame As System.Windows.Forms.Button
    Friend WithEvents ButtonExit As System.Windows.Forms.Button

End Class
