' Serves as the binding target for a WPF ribbon that drives Windows Forms text editors. Each
' ribbon action is a read-only ICommand property that wraps a private handler. The handlers act on
' whichever rich or plain text box is currently stored through _textData, and they reach the
' ribbon and its user control through the same store. The ribbon properties must be set before the
' ribbon-related commands run, because those handlers use them without checks. The text commands
' do nothing to a box when neither is set. Failures while opening or saving files are appended to
' Log.txt in the application's startup folder.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls.Ribbon
Imports System.Windows.Forms
Imports System.Windows.Input
Imports System.Windows.Media



''' <summary>
''' ViewModel TextDataViewModel handles values passed between needs of RTF textbox and the purity of the WPF design
''' </summary>
Public Class TextDataViewModel
    Implements INotifyPropertyChanged

    Private WithEvents _ActiveTextBox As TextBox
    Private WithEvents _ActiveRichTextBox As RichTextBox
    Private _MyRibbonWPF As Ribbon
    Private _MyRibbonUserCtl As UserControlRibbonWPF
    ''' <summary>
    ''' Holds the startup folder of the Windows Forms application, captured when the instance is
    ''' created. The open and save handlers write Log.txt here, independent of the AppPath property,
    ''' which goes through _textData.
    ''' </summary>
    Private _AppPath As String = System.Windows.Forms.Application.StartupPath
    Public Sub New()
        'empty
    End Sub
    ''' <summary>
    ''' This and the following ribbon and text box properties pass straight through to _textData and
    ''' raise no change notification, so a binding that has already read them will not see later
    ''' updates.
    ''' </summary>
    Public Property MyRibbonUserControl() As UserControlRibbonWPF
        Get
            Return _textData.MyRibbonUserCtl
        End Get
        Set(value As UserControlRibbonWPF)
            _textData.MyRibbonUserCtl = value
        End Set
    End Property
    Public Property MyRibbonWPF() As Ribbon
        Get
            Return _textData.MyRibbonWPF
        End Get
        Set(value As Ribbon)
            _textData.MyRibbonWPF = value
        End Set
    End Property
    Public Property ActiveRichTextBox As RichTextBox
        Get
            Return _textData.ActiveRichTextBox
        End Get
        Set(value As RichTextBox)
            _textData.ActiveRichTextBox = value
        End Set
    End Property
    Public Property ActiveTextBox As TextBox
        Get
            Return _textData.ActiveTextBox
        End Get
        Set(value As TextBox)
            _textData.ActiveTextBox = value
        End Set
    End Property
    ''' <summary>
    ''' This is the only property here that raises PropertyChanged. Calling NotifyPropertyChanged
    ''' with no argument passes an empty name, which WPF treats as all properties having changed.
    ''' </summary>
    Public Property AppPath As String
        Get
            Return _textData.AppPath
        End Get
        Set(value As String)
            _textData.AppPath = value
            NotifyPropertyChanged()
        End Set
    End Property

    Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private Sub NotifyPropertyChanged(Optional ByVal propertyName As String = "")
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Each command getter returns the same instance created in the field initializers below, so
    ''' bindings keep one object per command for the life of the view model.
    ''' </summary>
    Public ReadOnly Property ExitApp() As ICommand
        Get
            Return _cmdE
        End Get
    End Property
    Public ReadOnly Property Print() As ICommand
        Get
            Return _cmdD
        End Get
    End Property
    Public ReadOnly Property NewFile() As ICommand
        Get
            Return _cmdN
        End Get
    End Property
    Public ReadOnly Property OpenFile() As ICommand
        Get
            Return _cmdO
        End Get
    End Property
    Public ReadOnly Property SaveFileAs() As ICommand
        Get
            Return _cmdSA
        End Get
    End Property

    Public ReadOnly Property Info() As ICommand
        Get
            Return _cmdI
        End Get
    End Property
    Public ReadOnly Property Cut() As ICommand
        Get
            Return _cmdCut
        End Get
    End Property
    Public ReadOnly Property Copy() As ICommand
        Get
            Return _cmdC
        End Get
    End Property
    Public ReadOnly Property Paste() As ICommand
        Get
            Return _cmdP
        End Get
    End Property
    Public ReadOnly Property GreenBackground() As ICommand
        Get
            Return _cmdBG
        End Get
    End Property
    Public ReadOnly Property WhiteBackground() As ICommand
        Get
            Return _cmdBW
        End Get
    End Property
    Public ReadOnly Property RestoreQAT() As ICommand
        Get
            Return _cmdQAT
        End Get
    End Property

#Region "Commands"
    ''' <summary>
    ''' These run before the constructor body. Command wraps a parameterless handler and ignores any
    ''' command parameter that WPF passes.
    ''' </summary>
    Private _cmdSA As New Command(AddressOf SaveAsFileDlg)
    Private _cmdO As New Command(AddressOf OpenFileDlg)

    Private _cmdN As New Command(AddressOf New_Click)
    Private _cmdE As New Command(AddressOf Exit_Click)
    Private _cmdD As New Command(AddressOf Print_Click)

    Private _cmdI As New Command(AddressOf Info_Click)

    Private _cmdCut As New Command(AddressOf Cut_Click)
    Private _cmdC As New Command(AddressOf Copy_Click)
    Private _cmdP As New Command(AddressOf Paste_Click)
    Private _cmdBG As New Command(AddressOf BackgroundGreenRibbonButton_Click)
    Private _cmdBW As New Command(AddressOf BackgroundWhiteRibbonButton_Click)

    Private _cmdQAT As New Command(AddressOf RestoreQAT_Click)

#End Region


#Region "Events"
    ''' <summary>
    ''' Re-adds any of the four quick access toolbar buttons that are not currently loaded, for
    ''' example after the user removed them. Buttons still loaded are skipped, so repeated clicks do
    ''' not add them a second time.
    ''' </summary>
    Private Sub RestoreQAT_Click()
        If MyRibbonUserControl.AppCmdNewQAT.IsLoaded = False Then
            MyRibbonWPF.QuickAccessToolBar.Items.Add(MyRibbonUserControl.AppCmdNewQAT)
        End If
        If MyRibbonUserControl.AppCmdOpenQAT.IsLoaded = False Then
            MyRibbonWPF.QuickAccessToolBar.Items.Add(MyRibbonUserControl.AppCmdOpenQAT)
        End If
        If MyRibbonUserControl.AppCmdSaveAsQAT.IsLoaded = False Then
            MyRibbonWPF.QuickAccessToolBar.Items.Add(MyRibbonUserControl.AppCmdSaveAsQAT)
        End If
        If MyRibbonUserControl.AppCmdCloseQAT.IsLoaded = False Then
            MyRibbonWPF.QuickAccessToolBar.Items.Add(MyRibbonUserControl.AppCmdCloseQAT)
        End If
    End Sub

    Private Sub BackgroundGreenRibbonButton_Click()
        ' Replaces the ribbon's background brush with a new solid brush of fixed RGB components.
        ' The white handler below sets it back.
        MyRibbonWPF.Background = New SolidColorBrush(System.Windows.Media.Color.FromRgb(120, 190, 96))
    End Sub
    Private Sub BackgroundWhiteRibbonButton_Click()
        MyRibbonWPF.Background = New SolidColorBrush(Colors.White)
    End Sub

    Private Sub Print_Click()
        ' Shows a message box only; no printing is performed.
        MsgBox("Print Dialog dummy" + vbCrLf + "You could try using" + vbCrLf + "https://www.codeproject.com/Tips/829368/A-Simple-RTF-Print-Form")
    End Sub

    Private Sub Exit_Click()
        ' Closes AppForm rather than shutting down the application directly.
        AppForm.Close()
    End Sub

    Private Sub Cut_Click()
        ' The empty-selection check applies only to the rich box: with nothing selected, the
        ' handler returns before Cut and the clipboard keeps its previous content. A plain TextBox
        ' is cut only when no rich box is set.
        With _textData
            If .ActiveRichTextBox IsNot Nothing Then
                If .ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
            End If
            If .ActiveRichTextBox IsNot Nothing Then
                .ActiveRichTextBox.Cut()
            ElseIf .ActiveTextBox IsNot Nothing Then
                .ActiveTextBox.Cut()
            End If
        End With
    End Sub

    Private Sub Copy_Click()
        ' Follows the same order as Cut: a rich box with no selection ends the handler, and
        ' otherwise the rich box takes precedence over the plain one.
        With _textData
            If .ActiveRichTextBox IsNot Nothing Then
                If .ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
            End If
            If .ActiveRichTextBox IsNot Nothing Then
                .ActiveRichTextBox.Copy()
            ElseIf .ActiveTextBox IsNot Nothing Then
                .ActiveTextBox.Copy()
            End If
        End With
    End Sub

    Private Sub Paste_Click()
        ' Pastes into the rich box if one is set, otherwise into the plain box, and does nothing
        ' when neither is set. No selection check is made, so the paste inserts at the caret or
        ' replaces the current selection.
        With _textData
            If .ActiveRichTextBox IsNot Nothing Then
                .ActiveRichTextBox.Paste()
            ElseIf .ActiveTextBox IsNot Nothing Then
                .ActiveTextBox.Paste()
            End If
        End With
    End Sub

    Private Sub Info_Click()
        ' Shows fixed program information in a message box.
        MsgBox("Demo created by Sam Example, v1.2, Jan. 2022, License CPOL.")
    End Sub

    Private Sub New_Click()
        ' Checks the plain TextBox first, the reverse of the clipboard and file handlers, so if
        ' both boxes are set only the plain one is cleared.
        If _textData.ActiveTextBox IsNot Nothing Then
            _textData.ActiveTextBox.Clear()
        ElseIf _textData.ActiveRichTextBox IsNot Nothing Then
            _textData.ActiveRichTextBox.Clear()
        End If
    End Sub

    Private Sub SaveAsFileDlg()
        Dim saveFiledlg As FileDialog = New SaveFileDialog()
        saveFiledlg.Filter = "All Files(*.*)|*.*|RTF Files (*.rtf)|*.rtf"
        ' FilterIndex is 1-based, so index 1 selects the first filter, All Files.
        saveFiledlg.FilterIndex = 1
        Try
            ' The dialog result is not inspected. A cancel leaves FileName empty on this new
            ' dialog, which the next line treats as no save.
            saveFiledlg.ShowDialog()
            If saveFiledlg.FileName = "" Then Exit Sub
            Dim ext As String = Path.GetExtension(saveFiledlg.FileName)
            ' Uppercasing makes the extension test case-insensitive: "notes.Rtf" gives ".RTF" and
            ' is saved as rich text, while "notes.txt" or a name with no extension is written as
            ' plain text.
            ext = ext.ToUpper
            If _textData.ActiveRichTextBox IsNot Nothing Then
                If ext <> ".RTF" Then
                    Using fs2 As New StreamWriter(saveFiledlg.FileName)
                        fs2.Write(_textData.ActiveRichTextBox.Text)
                    End Using
                    ' A plain-text save writes only the Text, dropping formatting, and then
                    ' collapses the selection to the start of the box.
                    _textData.ActiveRichTextBox.SelectionStart = 0
                    _textData.ActiveRichTextBox.SelectionLength = 0
                Else
                    _textData.ActiveRichTextBox.SaveFile(saveFiledlg.FileName, RichTextBoxStreamType.RichText)
                End If
                saveFiledlg.Title = "Editor: " & saveFiledlg.FileName
            ElseIf _textData.ActiveTextBox IsNot Nothing Then
                ' Plain TextBox content is always saved as text, whatever extension was chosen.
                Using fs2 As New StreamWriter(saveFiledlg.FileName)
                    fs2.Write(_textData.ActiveTextBox.Text)
                End Using
                saveFiledlg.Title = "Editor: " & saveFiledlg.FileName
            End If
        Catch ex As Exception
            ' Tells the user the file was not saved, then appends one entry per failure to Log.txt
            ' in the startup folder, creating the file if absent, e.g. a new line, then
            ' "timestamp; " and the full exception text. An exception thrown while logging is not
            ' caught here.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Save As")
            IO.File.AppendAllText(_AppPath & "\Log.txt", $"{Environment.NewLine}{Now.ToString & "; " & ex.ToString}")
        End Try
    End Sub

    Private Sub OpenFileDlg()
        Dim openFiledlg As FileDialog = New OpenFileDialog()
        Try
            openFiledlg.Filter = "All Files(*.*)|*.*|RTF Files (*.rtf)|*.rtf"
            openFiledlg.FilterIndex = 1
            openFiledlg.Title = "RTE - Open File"
            openFiledlg.DefaultExt = "rtf"
            openFiledlg.ShowDialog()
            ' Cancelling leaves FileName empty and ends the handler without changing either box.
            If openFiledlg.FileName = "" Then Exit Sub
            Dim ext As String = Path.GetExtension(openFiledlg.FileName)
            ext = ext.ToUpper
            If _textData.ActiveRichTextBox IsNot Nothing Then
                If ext <> ".RTF" Then
                    ' Then load it as a TextFile, and set the (format of the) SaveFileDialoge to "*.txt" or whatever you wish.
                    Using file As New StreamReader(openFiledlg.FileName)
                        _textData.ActiveRichTextBox.Text = file.ReadToEnd()
                    End Using
                    _textData.ActiveRichTextBox.SelectionStart = 0
                    _textData.ActiveRichTextBox.SelectionLength = 0
                Else
                    ' Then just open the RTF file
                    _textData.ActiveRichTextBox.LoadFile(openFiledlg.FileName, RichTextBoxStreamType.RichText)
                End If
                ' Clearing Modified after either kind of load marks the freshly loaded content as
                ' unchanged.
                _textData.ActiveRichTextBox.Modified = False
                openFiledlg.Title = "Editor: " & openFiledlg.FileName
            ElseIf _textData.ActiveTextBox IsNot Nothing Then
                _textData.ActiveTextBox.Text = ReadTextLines(openFiledlg.FileName) 'read flat text now "Hosts"
            End If
        Catch ex As Exception
            ' Unlike Save As, a failed open shows no message; the only trace is the entry appended
            ' to Log.txt in the startup folder.
            IO.File.AppendAllText(_AppPath & "\Log.txt", $"{Environment.NewLine}{Now.ToString & "; " & ex.ToString}")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Adapts a parameterless Action to ICommand for XAML binding. CanExecute returns True for
    ''' every parameter and CanExecuteChanged is never raised in this class, so bound controls stay
    ''' enabled.
    ''' </summary>
    Public Class Command
        Implements ICommand

        Private _action As Action

        Public Sub New(ByVal action As Action)
            _action = action
        End Sub

        Public Function CanExecute(ByVal parameter As Object) As Boolean Implements System.Windows.Input.ICommand.CanExecute
            Return True
        End Function

        Public Event CanExecuteChanged As EventHandler Implements System.Windows.Input.ICommand.CanExecuteChanged

        Public Sub Execute(ByVal parameter As Object) Implements System.Windows.Input.ICommand.Execute
            _action()
        End Sub
    End Class

    ''' <summary>
    ''' Hands the command parameter to the action as text via ToString; for example, a
    ''' CommandParameter of 5 arrives as "5".
    ''' </summary>
    Public Class ParamCommand
        Implements ICommand
        Dim _action As Action(Of String)

        Public Sub New(ByVal action As Action(Of String))
            _action = action
        End Sub

        Public Function CanExecute(ByVal parameter As Object) As Boolean Implements System.Windows.Input.ICommand.CanExecute
            Return True
        End Function

        Public Event CanExecuteChanged(ByVal sender As Object, ByVal e As System.EventArgs) Implements System.Windows.Input.ICommand.CanExecuteChanged

        Public Sub Execute(ByVal parameter As Object) Implements System.Windows.Input.ICommand.Execute
            _action(parameter.ToString)
        End Sub
    End Class

End Class
