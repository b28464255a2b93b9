Public Class Form2

    ' Окно настроек: радиус кружка, ширина и высота поля в кружках, число цветов.
    ' Пределы задают сами поля ввода: поле не больше 100 x 100 и не больше 10 цветов.

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Показываем текущие значения Form1
        NumericRadius.Value = Form1.radius
        NumericWidth.Value = Form1.fm
        NumericHeight.Value = Form1.fn
        NumericColors.Value = Form1.NumOfColors
    End Sub

    Private Sub ButtonApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonApply.Click
        ' Новые значения действуют сразу на размер поля и со следующей игры
        Form1.radius = CInt(NumericRadius.Value)
        Form1.fm = CInt(NumericWidth.Value)
        Form1.fn = CInt(NumericHeight.Value)
        Form1.NumOfColors = CInt(NumericColors.Value)
        Form1.InitializeGame()
    End Sub
End Class
