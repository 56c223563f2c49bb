' Implements the ribbon command handlers, and each one acts on whatever RichTextBox
' _textData.ActiveRichTextBox holds at the moment of the click. When that is Nothing, a handler
' does nothing or shows a message. The bold, italic, underline, alignment and colour handlers also
' return early on an empty selection, so a click with only a caret placed changes nothing; undo,
' redo, case change, bullets, the font dialog and the image insert skip that check. The style
' toggles rebuild the selection font from its family, size and recomputed style, while colour and
' alignment handlers set selection properties directly. The handlers are private and reach the
' ribbon only through the Command objects the constructor wraps around them.
Partial Public Class RichDataViewModel

    'Die Functions anlegen:
    '-Erneut als Partial-Klasse, aber dieses mal im Layer des ViewModels für den Textdatentyp.
#Region "Hilfsfunktionen"
    ''' <summary>
    ''' Shows Test1 on every click, then shows Test2 only when a box is active and its selection is
    ''' not empty; with no active box it skips the selection check and shows only Test1.
    ''' </summary>
    Private Sub Test_Click()
        MsgBox("Test1")
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If
        If _textData.ActiveRichTextBox IsNot Nothing Then MsgBox("Test2")
    End Sub
#End Region

#Region "Main"
    ''' <summary>
    ''' Asks for a term, then calls Find once for every start index from 0 to the text length, so
    ''' each whole-word match is selected and coloured at least once; the Else branch runs only when
    ''' no RichTextBox is active.
    ''' </summary>
    Private Sub SearchRibbonButton_Click()
        Dim SearchText As String
        With _textData
            If .ActiveRichTextBox IsNot Nothing Then
                ' InputBox returns an empty string when the user cancels; the first Find uses the
                ' term as typed, while highlighting and counting use the trimmed term.
                SearchText = InputBox("Suche nach:", "Find")
                ''*** Textauswahl aufheben und alles durchsuchen
                .ActiveRichTextBox.Find(SearchText)
                ' For the text "a cat sat" and the term "cat", TextLength is 9, so starts 0 to 9
                ' are tried; starts 0, 1 and 2 all select "cat" at index 2 and colour it again,
                ' and starts 3 to 9 find nothing.
                Dim specifiedLenght As Integer = .ActiveRichTextBox.TextLength
                ' Find from position i selects the next whole-word match at or after i, so "cat"
                ' does not mark "category". When no match follows, Find returns -1 and leaves the
                ' selection as it was, so nothing is coloured.
                For i As Integer = 0 To specifiedLenght
                    ''*** Suchergebnis hervorheben
                    If .ActiveRichTextBox.Find(SearchText.Trim(), i, RichTextBoxFinds.WholeWord) >= 0 Then
                        ' The colours apply to the range Find has just selected and stay on that
                        ' text after the selection moves on; nothing here restores colours from an
                        ' earlier search.
                        .ActiveRichTextBox.SelectionColor = Color.Red
                        .ActiveRichTextBox.SelectionBackColor = Color.Yellow
                    End If
                Next
                '*** Zählt wie oft das Wort in der RichTextbox1 gefunden wurde.
                Dim SearchCount As Integer
                ' The text is split on single spaces on every pass, and each piece is trimmed and
                ' lower-cased before the compare, so punctuation stays attached and "cat," does
                ' not equal "cat".
                For i As Integer = 1 To .ActiveRichTextBox.Text.Split(" ").Length - 1
                    If .ActiveRichTextBox.Text.Split(" ")(i).Trim().ToLower() = SearchText.Trim Then SearchCount += 1
                Next i
            Else
                MsgBox("Search dummy")
            End If
        End With
    End Sub

    ''' <summary>
    ''' The Using block disposes the dialog once it closes; only an OK result applies the chosen
    ''' font, which replaces the family, size and style of the whole selection.
    ''' </summary>
    Private Sub FontsDlgRibbonButton_Click()
        If _textData.ActiveRichTextBox Is Nothing Then Exit Sub
        Using FontDialog1 As FontDialog = New FontDialog
            If FontDialog1.ShowDialog() = DialogResult.OK Then _textData.ActiveRichTextBox.SelectionFont = FontDialog1.Font
        End Using
    End Sub

#End Region

#Region "Fonts"
    ''' <summary>
    ''' Toggles bold and keeps italic and underline. A Font cannot be changed, so a new one is built
    ''' from the family, the size and the combined style. A selection of more than one family or size
    ''' has no SelectionFont and is left as it is.
    ''' </summary>
    Private Sub BoldRibbonButton_Click()
        ' An empty selection ends here, so a toggle never acts on a bare caret position.
        If _textData.ActiveRichTextBox Is Nothing OrElse _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        If _textData.ActiveRichTextBox Is Nothing OrElse _textData.ActiveRichTextBox.SelectionFont Is Nothing Then Exit Sub
        With _textData.ActiveRichTextBox.SelectionFont
            ' FontStyle values are bit flags (Bold 1, Italic 2, Underline 4, Regular 0), so adding
            ' distinct flags combines them: an italic, underlined, non-bold font gives 1 + 2 + 4 =
            ' 7, which is bold italic underline. Strikeout is not read here and so is not carried
            ' into the new font.
            Dim fntStyle As FontStyle = IIf(Not (.Bold), FontStyle.Bold, FontStyle.Regular)
            fntStyle = fntStyle + IIf((.Italic), FontStyle.Italic, FontStyle.Regular)
            fntStyle = fntStyle + IIf((.Underline), FontStyle.Underline, FontStyle.Regular)
            _textData.ActiveRichTextBox.SelectionFont = New Font(.FontFamily, .Size, fntStyle)
        End With
    End Sub


    ''' <summary>
    ''' Follows the same pattern as the bold toggle, with italic as the flipped flag; bold and
    ''' underline are read from the current selection font and kept.
    ''' </summary>
    Private Sub ItalicRibbonButton_Click()
        With _textData
            If .ActiveRichTextBox IsNot Nothing Then
                If .ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
            End If

            If .ActiveRichTextBox Is Nothing OrElse .ActiveRichTextBox.SelectionFont Is Nothing Then Exit Sub
            With .ActiveRichTextBox.SelectionFont
                ' On a bold italic font, Not .Italic yields Regular (0) and .Bold adds 1, so the
                ' result is 1: italic is cleared and bold stays.
                Dim fntStyle As FontStyle = IIf(Not (.Italic), FontStyle.Italic, FontStyle.Regular)
                fntStyle = fntStyle + IIf((.Bold), FontStyle.Bold, FontStyle.Regular)
                fntStyle = fntStyle + IIf((.Underline), FontStyle.Underline, FontStyle.Regular)

                _textData.ActiveRichTextBox.SelectionFont = New Font(.FontFamily, .Size, fntStyle)

            End With
        End With
    End Sub

    ''' <summary>
    ''' Follows the same pattern again, with underline flipped while bold and italic are kept.
    ''' </summary>
    Private Sub UnderlineRibbonButton_Click()
        With _textData
            If .ActiveRichTextBox IsNot Nothing Then
                If .ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
            End If

            If .ActiveRichTextBox Is Nothing OrElse .ActiveRichTextBox.SelectionFont Is Nothing Then Exit Sub
            With .ActiveRichTextBox.SelectionFont
                ' On a font with no style, the sum is Underline 4 + 0 + 0, so the new font is
                ' underlined only.
                Dim fntStyle As FontStyle = IIf(Not (.Underline), FontStyle.Underline, FontStyle.Regular)
                fntStyle = fntStyle + IIf((.Bold), FontStyle.Bold, FontStyle.Regular)
                fntStyle = fntStyle + IIf((.Italic), FontStyle.Italic, FontStyle.Regular)

                _textData.ActiveRichTextBox.SelectionFont = New Font(.FontFamily, .Size, fntStyle)

            End With
        End With
    End Sub

    ''' <summary>
    ''' Alignment belongs to paragraphs, so SelectionAlignment changes every paragraph the selection
    ''' touches; the empty-selection exit stops a bare caret from aligning its paragraph.
    ''' </summary>
    Private Sub LeftAlignRibbonButton_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If

        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectionAlignment = HorizontalAlignment.Left
    End Sub

    ''' <summary>
    ''' Centres the paragraphs under a non-empty selection, with the same guards as left alignment.
    ''' </summary>
    Private Sub CenterRibbonButton_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If

        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    ''' <summary>
    ''' Right-aligns the paragraphs under a non-empty selection, with the same guards as left
    ''' alignment.
    ''' </summary>
    Private Sub RightAlignRibbonButton_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If
        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectionAlignment = HorizontalAlignment.Right
    End Sub

#End Region

#Region "Edit"
    ''' <summary>
    ''' Undo and Redo rely on the control's own history and need no selection.
    ''' </summary>
    Private Sub UndoRibbonButton_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.Undo()
    End Sub

    Private Sub RedoRibbonButton_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.Redo()
    End Sub

    ''' <summary>
    ''' Assigning SelectedText replaces the selection with the converted copy; with nothing
    ''' selected, both sides are empty and the text stays the same. ToLower and ToUpper use the
    ''' current culture.
    ''' </summary>
    Private Sub LowerRibbonButton_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectedText = _textData.ActiveRichTextBox.SelectedText.ToLower
    End Sub

    Private Sub UpperRibbonButton_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectedText = _textData.ActiveRichTextBox.SelectedText.ToUpper
    End Sub

    ''' <summary>
    ''' The box-wide BulletIndent, not SelectionBullet, holds the on/off state. A value of 15 means
    ''' bullets were last switched on, so the next click sets the indent to 0 and removes bullets
    ''' from the selected paragraphs; any other value turns bullets on with a 15-pixel indent.
    ''' Because the indent belongs to the whole box, a click in a paragraph without bullets can
    ''' still take the switch-off branch.
    ''' </summary>
    Private Sub BulletsRibbonButton_Click()
        With _textData
            If .ActiveRichTextBox Is Nothing Then Exit Sub
            If .ActiveRichTextBox.BulletIndent = 15 Then
                .ActiveRichTextBox.BulletIndent = 0
                .ActiveRichTextBox.SelectionBullet = False
            Else
                .ActiveRichTextBox.BulletIndent = 15
                .ActiveRichTextBox.SelectionBullet = True
            End If
        End With
    End Sub
#End Region

#Region "Insert"
    ''' <summary>
    ''' Each colour handler sets only the foreground colour of a non-empty selection and leaves the
    ''' font and background colour unchanged.
    ''' </summary>
    Private Sub ColorBlackMenuItem_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If

        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectionColor = Color.Black
    End Sub

    Private Sub ColorBlueMenuItem_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If

        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectionColor = Color.Blue
    End Sub

    Private Sub ColorGreenMenuItem_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If

        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectionColor = Color.Green
    End Sub

    Private Sub ColorRedMenuItem_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If

        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectionColor = Color.Red
    End Sub

    Private Sub ColorYellowMenuItem_Click()
        If _textData.ActiveRichTextBox IsNot Nothing Then
            If _textData.ActiveRichTextBox.SelectedText.Length = 0 Then Exit Sub
        End If

        If _textData.ActiveRichTextBox IsNot Nothing Then _textData.ActiveRichTextBox.SelectionColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' The chosen image goes through the clipboard: the Bitmap is placed there and Paste inserts it
    ''' at the caret or over the selection, replacing whatever the clipboard held before. With
    ''' Multiselect off, FileName names exactly one file. A file that is not a readable image makes
    ''' the Bitmap constructor throw, and nothing here catches it.
    ''' </summary>
    Private Sub GraphicAlignRibbonButton_Click()
        If _textData.ActiveRichTextBox Is Nothing Then Exit Sub
        Using OpenFileDialog1 As OpenFileDialog = New OpenFileDialog
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.Filter = "Image Files(*.jpg; *.jpeg; *.gif; *.png; *.bmp)|*.jpg; *.jpeg; *.gif; *.png; *.bmp"
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim ImagePath As String = OpenFileDialog1.FileName
                Dim ImageObject As Bitmap = New Bitmap(ImagePath)
                Clipboard.SetDataObject(ImageObject)
                _textData.ActiveRichTextBox.Paste()
            End If
        End Using
    End Sub
#End Region

End Class
