''' <summary>
''' Adds type-ahead completion to combo boxes. On key-up, the typed text is extended with the first
''' item that starts with it, and the added tail is selected so further typing replaces it. On
''' leaving, the combo selects the item whose text matches exactly.
''' </summary>
Module autocomplete
    ' AutoComplete combos.
    Public Sub AutoCompleteCombo_KeyUp(ByVal cbo As System.Windows.Forms.ComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim i As Integer

        Select e.KeyCode
            ' Deletion and arrow keys are skipped so that Backspace can remove a suggested tail
            ' without it being added back at once.
            Case System.Windows.Forms.Keys.Back
                Exit Sub
            Case System.Windows.Forms.Keys.Left
                Exit Sub
            Case System.Windows.Forms.Keys.Right
                Exit Sub
            Case System.Windows.Forms.Keys.Up
                Exit Sub
            Case System.Windows.Forms.Keys.Delete
                Exit Sub
            Case System.Windows.Forms.Keys.Down
                Exit Sub
        End Select
        Dim full_text As String = cbo.Text
        i = cbo.FindString(full_text)

        If i >= 0 Then
            Dim selected_obj As Object = cbo.Items(i)
            Dim selected_text As String = cbo.GetItemText(selected_obj)
            ' FindString matches a prefix without regard to case, so the typed text keeps its case
            ' and only the item's remainder is appended; typing "ap" against "Apple" adds "ple".
            Dim addition As String = selected_text.Substring(full_text.Length)

            cbo.Text = full_text & addition
            cbo.SelectionStart = full_text.Length
            cbo.SelectionLength = addition.Length
        End If

    End Sub ' AutoCompleteCombo_KeyUp

    Public Sub AutoCompleteCombo_Leave(ByVal cbo As System.Windows.Forms.ComboBox)
        Dim i As Integer = cbo.FindStringExact(cbo.Text)
        ' FindStringExact returns -1 when nothing matches, and that clears the selection.
        cbo.SelectedIndex = i
    End Sub ' AutoCompleteCombo_Leave

End Module
