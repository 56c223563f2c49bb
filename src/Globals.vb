''' <summary>
''' Declarations that both view models use unqualified.
''' </summary>
Module Globals

    ''' <summary>
    ''' The one TextData that TextDataViewModel and RichDataViewModel act on; the window fills it
    ''' through TextDataViewModel's properties.
    ''' </summary>
    Friend _textData As New TextData

    ''' <summary>
    ''' The whole text of the file as one String.
    ''' </summary>
    Friend Function ReadTextLines(fileName As String) As String
        Return IO.File.ReadAllText(fileName)
    End Function

End Module
