' Reads an X12 271 eligibility response file and turns it into a list of EDI271ResponseStruct
' records. Parse only stores the path, so StartParsing must be called after it to read the file
' and append records to the list that ResponseList returns. StartParsing splits the text into
' segments on "~" and each segment into elements on "*". Payer and subscriber details are carried
' forward from NM1 segments, and each matching EB segment emits one record built from the values
' last seen. Records build up across runs until ResetResponses empties them.
Imports System.IO
Imports melralin.solutions.globals.swglobals
Public Class EDI271Parser

    Private responses As New List(Of EDI271ResponseStruct)
    Dim path As String
    Private InterchangeControlNumber As String
    Private mstrReceivedDate As String
    Private mlngLineCounterParsed As Long

    Private mstrDelimiter As String
    ''' <summary>
    ''' Stores the path without opening the file; StartParsing reads it.
    ''' </summary>
    Public Sub Parse(ByVal _path As String)

        path = _path
    End Sub
    Public Function ResponseList() As List(Of EDI271ResponseStruct)

        Return responses
    End Function

    Public Sub StartParsing()
        Dim Delimiter2 As String
        Dim Delimiter3 As String
        Delimiter2 = "~"
        Delimiter3 = "*"
        Dim ISA As List(Of String)
        ISA = New List(Of String)
        ' Seeds one empty entry so that index 0 exists before the first character is appended.
        ISA.Add("")
        Using reader As New StreamReader(path)
            Dim fileContents As String = reader.ReadToEnd

            Dim byteCount As Integer = 0
            ' Each character is appended before the test, so every segment keeps its closing "~".
            ' A file ending in "~" leaves an empty last entry.
            For Each character As Char In fileContents
                ISA(byteCount) &= character
                If character = Delimiter2 Then
                    ISA.Add("")
                    byteCount += 1
                End If
            Next
            ' These values live outside the segment loop, so an EB segment uses the most recently
            ' seen payer and subscriber even if several EB segments follow one NM1.
            Dim SBORNMInfo As String = ""
            Dim SBORIDInfo As String = ""
            Dim SFName As String = ""
            Dim SLName As String = ""
            Dim SInsuredPolNumber As String = ""
            For Each currentLine As String In ISA

                Dim GS As List(Of String)
                GS = New List(Of String)
                GS.Add("")
                Dim GS_byteCount As Integer = 0

                Dim SBOR_ARR As List(Of String)
                SBOR_ARR = New List(Of String)
                SBOR_ARR.Add("")
                Dim SBOR_byteCount As Integer = 0

                Dim SCI4_ARR As List(Of String)
                SCI4_ARR = New List(Of String)
                SCI4_ARR.Add("")
                Dim SCI4_byteCount As Integer = 0

                Dim EB_ARR As List(Of String)
                EB_ARR = New List(Of String)
                EB_ARR.Add("")
                Dim EB_byteCount As Integer = 0

                If currentLine.Contains("ISA*0") Then
                    ' Elements keep their trailing "*" here too, which is why values below strip
                    ' it.
                    For Each character As Char In currentLine
                        GS(GS_byteCount) &= character
                        If character = Delimiter3 Then
                            GS.Add("")
                            GS_byteCount += 1
                        End If
                    Next
                    ' Index 13 is the thirteenth element after the segment ID, the ISA13
                    ' interchange control number.
                    InterchangeControlNumber = GS(13).Replace("*", "")

                ElseIf currentLine.Contains("NM1*2B*") Or currentLine.Contains("NM1*36*") Or currentLine.Contains("NM1*GP*") Or currentLine.Contains("NM1*P5*") Or currentLine.Contains("NM1*PR*") Then
                    For Each character As Char In currentLine
                        SBOR_ARR(SBOR_byteCount) &= character
                        If character = Delimiter3 Then
                            SBOR_ARR.Add("")
                            SBOR_byteCount += 1
                        End If
                    Next
                    ' A segment such as NM1*PR*2*ACME*****PI*12345~ gives "ACME*" at index 3 and
                    ' "12345~" at index 9. The segment needs at least ten pieces or the indexing
                    ' throws.
                    SBORNMInfo = SBOR_ARR(3)
                    SBORIDInfo = SBOR_ARR(9)
                ElseIf currentLine.Contains("NM1*IL*") Then
                    For Each character As Char In currentLine
                        SCI4_ARR(SCI4_byteCount) &= character
                        If character = Delimiter3 Then
                            SCI4_ARR.Add("")
                            SCI4_byteCount += 1
                        End If
                    Next
                    ' Index 4 is the first name and index 3 the last name, the reverse of their
                    ' order in the segment.
                    SFName = SCI4_ARR(4).Replace("*", "")

                    SLName = SCI4_ARR(3).Replace("*", "")
                    SInsuredPolNumber = SCI4_ARR(9).Replace("*", "")
                    SInsuredPolNumber = SInsuredPolNumber.Replace("~", "")
                ElseIf currentLine.Contains("EB*1**30") Or currentLine.Contains("EB*1*IND*30") Then
                    For Each character As Char In currentLine
                        EB_ARR(EB_byteCount) &= character
                        If character = Delimiter3 Then
                            EB_ARR.Add("")
                            EB_byteCount += 1
                        End If
                    Next
                    Dim response As New EDI271ResponseStruct
                    response.first_name = SFName
                    response.last_name = SLName
                    response.InsuredPolicyNo = SInsuredPolNumber
                    response.InsuredPolicyNo = response.InsuredPolicyNo.Replace("~", "")
                    response.insurance = SBORNMInfo.Replace("*", "")
                    response.insurance_id = SBORIDInfo.Replace("~", "")
                    ' Element 5 is read only when present; otherwise the status stays empty.
                    response.status = If(EB_ARR.Count > 5, EB_ARR(5).Replace("*", "").Replace("~", ""), "")

                    Me.responses.Add(response)
                End If
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Takes the six characters at 1-based position 71 as two-digit year, month and day. It stores
    ''' them as "20" plus year, then month and day, joined by dashes.
    ''' </summary>
    Private Function ReadISAInfo(ByVal pstrLineContent As String) As Boolean

        Dim lstrDate As String = Mid(pstrLineContent, 71, 6)

        mstrReceivedDate = "20" & Mid(lstrDate, 1, 2) & "-" & Mid(lstrDate, 3, 2) & "-" & Mid(lstrDate, 5, 2)
        Return True


    End Function
    Public Function GetInterchangeID() As String
        ' The field is set only when StartParsing meets an ISA segment, so this must come after
        ' such a run.
        Return Me.InterchangeControlNumber.ToString()

    End Function

    Public Sub ResetResponses()
        ' Clearing first also empties any list a caller got earlier from ResponseList, before a
        ' fresh list replaces it.
        Me.responses.Clear()
        Me.responses = New List(Of EDI271ResponseStruct)
    End Sub
End Class
