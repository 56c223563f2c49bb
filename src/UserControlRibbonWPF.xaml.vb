''' <summary>
''' The ribbon that AppForm hosts: its buttons raise the commands of the view models by binding.
''' </summary>
Public Class UserControlRibbonWPF

End Class
