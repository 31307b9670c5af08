' Text-cleaning helpers for claim form fields: one writes uppercase text into an entry already in
' aFormFields, one takes a name's first letter, and one cuts a last name down to the text before
' any comma and drops a DC suffix.
Imports SchedulerGlobals.globals
Imports System.Text.RegularExpressions

Partial Public Class ClaimStructuredData
    ''' <summary>
    ''' Empty values are skipped unless bOverrideEmptyString is True, so text already in the field
    ''' is kept. A key not in aFormFields is ignored, and the changed entry is written back under
    ''' its key.
    ''' </summary>
    Private Sub SetFormField(ByVal key As String, ByVal value As String, Optional ByVal bOverrideEmptyString As Boolean = False)

        If bOverrideEmptyString = False Then
            If value = "" Then
                Exit Sub
            End If
        End If
        Dim ff As FormFieldProps = New FormFieldProps

        If aFormFields.TryGetValue(key, ff) Then
            ff.Text = value.ToUpper()
            aFormFields(key) = ff
        End If
    End Sub
    Private Function GetInitial(ByVal Name As String) As String
        Dim sInitial As String = ""

        If Name.Trim <> "" Then
            ' For example, doe gives D, and a blank or whitespace-only name gives an empty string.
            sInitial = Char.ToUpper(Name.Chars(0))
        End If
        Return sInitial
    End Function
    ''' <summary>
    ''' chops everything after the comma
    ''' </summary>
    Private Function StripTitleFromLastName(ByVal Name As String) As String
        Dim sNewName As String
        sNewName = ""
        sNewName = Name
        ' Either branch keeps only the text before the first comma, so "Doe, D.C." gives "Doe".
        ' The regex removes DC only as a whole, case-sensitive word, so "Doe DC" becomes "Doe"
        ' after the trim.
        If sNewName.Contains(",") Then
            If RemoveAllAfterCommaLastName = "Y" Then
                sNewName = sNewName.Substring(0, sNewName.IndexOf(","))
            Else
                sNewName = sNewName.Remove(sNewName.IndexOf(","))
            End If
        End If
        sNewName = sNewName.Replace("D.C.", "")
        sNewName = Regex.Replace(sNewName, "\bDC\b", "")
        sNewName = sNewName.Trim()
        Return sNewName
    End Function
End Class
