''' <summary>
''' The main window: the ribbon on top, the rich box below, both handed to the view model that the
''' ribbon's commands bind to.
''' </summary>
Public Class AppForm

    Private Sub AppForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim textDataVM As New TextDataViewModel With {
            .ActiveRichTextBox = RichTextBox1,
            .MyRibbonUserControl = UserControlRibbonWPF1,
            .MyRibbonWPF = UserControlRibbonWPF1.MyRibbonWPF
        }
        UserControlRibbonWPF1.DataContext = textDataVM
    End Sub

End Class
