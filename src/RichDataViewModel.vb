' Exposes the ribbon actions as read-only ICommand properties that WPF markup binds to by name.
' The constructor wraps each private click handler from the partial class in its own Command,
' once, so every property returns the same object for the lifetime of the view model. Invoking a
' bound command runs its handler, which then works on the text box held in _textData. The class
' also implements INotifyPropertyChanged for WPF data binding.
Imports System.ComponentModel
Imports System.Windows.Input
Imports WinformHostsRibbonWPF.TextDataViewModel

Public Class RichDataViewModel
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Read once when the object is built, this is the WinForms Application.StartupPath, the folder
    ''' that holds the running executable.
    ''' </summary>
    Private _AppPath As String = Application.StartupPath

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Each command has one field, set once in the constructor and never reassigned, which is why
    ''' the properties below need no change notification.
    ''' </summary>
    Private _cmdLe As Command
    Private _cmdCe As Command
    Private _cmdRi As Command
    Private _cmdB As Command
    Private _cmdI As Command
    Private _cmdU As Command
    Private _cmdUCase As Command
    Private _cmdLCase As Command
    Private _cmdBu As Command
    Private _cmdUndo As Command
    Private _cmdRedo As Command
    Private _cmdFind As Command
    Private _cmdColBk As Command
    Private _cmdColBl As Command
    Private _cmdColGn As Command
    Private _cmdColRd As Command
    Private _cmdColYw As Command
    Private _cmdImg As Command
    Private _cmdFontDlg As Command
    Private _cmdTest As Command

    'Initialisierung dieser Eigenschaften im Konstruktor
    Public Sub New()
        ' Each Command receives the address of one handler. Property names differ from handler
        ' names, so Find leads to SearchRibbonButton_Click and GraphicAlign leads to the image
        ' insert.
        _cmdLe = New Command(AddressOf LeftAlignRibbonButton_Click)
        _cmdCe = New Command(AddressOf CenterRibbonButton_Click)
        _cmdRi = New Command(AddressOf RightAlignRibbonButton_Click)
        _cmdB = New Command(AddressOf BoldRibbonButton_Click)
        _cmdI = New Command(AddressOf ItalicRibbonButton_Click)
        _cmdU = New Command(AddressOf UnderlineRibbonButton_Click)
        _cmdUCase = New Command(AddressOf UpperRibbonButton_Click)
        _cmdLCase = New Command(AddressOf LowerRibbonButton_Click)
        _cmdBu = New Command(AddressOf BulletsRibbonButton_Click)
        _cmdUndo = New Command(AddressOf UndoRibbonButton_Click)
        _cmdRedo = New Command(AddressOf RedoRibbonButton_Click)
        _cmdFind = New Command(AddressOf SearchRibbonButton_Click)
        _cmdColBk = New Command(AddressOf ColorBlackMenuItem_Click)
        _cmdColBl = New Command(AddressOf ColorBlueMenuItem_Click)
        _cmdColGn = New Command(AddressOf ColorGreenMenuItem_Click)
        _cmdColRd = New Command(AddressOf ColorRedMenuItem_Click)
        _cmdColYw = New Command(AddressOf ColorYellowMenuItem_Click)
        _cmdImg = New Command(AddressOf GraphicAlignRibbonButton_Click)
        _cmdFontDlg = New Command(AddressOf FontsDlgRibbonButton_Click)
        _cmdTest = New Command(AddressOf Test_Click)
    End Sub

    Private Sub NotifyPropertyChanged(Optional propertyName As String = "")
        ' The sender is always this view model, and the argument carries the name passed in.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

#Region "Ribbon-Commands"
    'Separate Region, damit die Definition festgehalten werden kann
    'Im Markup: Command="{Binding LeftAlign}"

    Public ReadOnly Property Test As ICommand
        Get
            ' Markup binds to the property name, so renaming a property breaks its binding only at
            ' run time, with no compile error.
            Return _cmdTest
        End Get
    End Property

    Public ReadOnly Property LeftAlign As ICommand
        Get
            Return _cmdLe
        End Get
    End Property

    Public ReadOnly Property Center As ICommand
        Get
            Return _cmdCe
        End Get
    End Property

    Public ReadOnly Property RightAlign As ICommand
        Get
            Return _cmdRi
        End Get
    End Property

    Public ReadOnly Property Bold As ICommand
        Get
            Return _cmdB
        End Get
    End Property

    Public ReadOnly Property Italic As ICommand
        Get
            Return _cmdI
        End Get
    End Property

    Public ReadOnly Property Underline As ICommand
        Get
            Return _cmdU
        End Get
    End Property

    Public ReadOnly Property Upper As ICommand
        Get
            Return _cmdUCase
        End Get
    End Property

    Public ReadOnly Property Lower As ICommand
        Get
            Return _cmdLCase
        End Get
    End Property

    Public ReadOnly Property Bullets As ICommand
        Get
            Return _cmdBu
        End Get
    End Property

    Public ReadOnly Property Undo As ICommand
        Get
            Return _cmdUndo
        End Get
    End Property

    Public ReadOnly Property Redo As ICommand
        Get
            Return _cmdRedo
        End Get
    End Property

    Public ReadOnly Property ColorBlack As ICommand
        Get
            Return _cmdColBk
        End Get
    End Property

    Public ReadOnly Property ColorBlue As ICommand
        Get
            Return _cmdColBl
        End Get
    End Property

    Public ReadOnly Property ColorGreen As ICommand
        Get
            Return _cmdColGn
        End Get
    End Property

    Public ReadOnly Property ColorRed As ICommand
        Get
            Return _cmdColRd
        End Get
    End Property

    Public ReadOnly Property ColorYellow As ICommand
        Get
            Return _cmdColYw
        End Get
    End Property

    Public ReadOnly Property GraphicAlign As ICommand
        Get
            ' GraphicAlign is bound to the image-insert handler, not to an alignment action.
            Return _cmdImg
        End Get
    End Property

    Public ReadOnly Property FontsDlg As ICommand
        Get
            Return _cmdFontDlg
        End Get
    End Property

    Public ReadOnly Property Find As ICommand
        Get
            Return _cmdFind
        End Get
    End Property

#End Region
End Class
