''' <summary>
''' Interaction logic for UserControl1.xaml
''' </summary>
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

    Public Sub New()
        ' Builds the Grid declared in UserControl1.xaml; without it the control stays empty.
        Me.InitializeComponent()
    End Sub
End Class
