' Holds the references the command handlers work on: the active text box and rich text box, the
' hosting WPF ribbon and its user control, and an application path. Every property is a plain
' get/set over its backing field with no checks, so Nothing is accepted and any caller can switch
' the active box at any time.
Imports System.Windows.Forms
Imports System.Windows.Controls.Ribbon
Imports WinformHostsRibbonWPF.TextDataViewModel

Public Class TextData

    Private _ActiveTextBox As TextBox
    ''' <summary>
    ''' WithEvents lets methods of this class handle the box's events with Handles clauses;
    ''' assigning a new box through the property moves those handlers to it.
    ''' </summary>
    Private WithEvents _ActiveRichTextBox As RichTextBox
    Private _AppPath As String
    Private _MyRibbonWPF As Ribbon
    Private _MyRibbonUserCtl As UserControlRibbonWPF

    Public Property MyRibbonUserCtl As UserControlRibbonWPF
        Get
            Return _MyRibbonUserCtl
        End Get
        Set(value As UserControlRibbonWPF)
            _MyRibbonUserCtl = value
        End Set
    End Property

    Public Property MyRibbonWPF As Ribbon
        Get
            Return _MyRibbonWPF
        End Get
        Set(value As Ribbon)
            _MyRibbonWPF = value
        End Set
    End Property

    Public Property AppPath As String
        Get
            Return _AppPath
        End Get
        Set(value As String)
            _AppPath = value
        End Set
    End Property

    Public Property ActiveTextBox As TextBox
        Get
            Return _ActiveTextBox
        End Get
        Set(value As TextBox)
            _ActiveTextBox = value
        End Set
    End Property

    Public Property ActiveRichTextBox As RichTextBox
        Get
            Return _ActiveRichTextBox
        End Get
        Set(value As RichTextBox)
            _ActiveRichTextBox = value
        End Set
    End Property

End Class
