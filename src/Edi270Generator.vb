' Builds one X12 270 eligibility inquiry file for the patients in a structInsuranceInquiry and
' records it in the edi270_file table. The constructor reads the sender code and output path from
' the database, then fills the header element fields with fixed codes and the current date and
' time. GenerateEDI270 is called next: it takes a new control number, joins the segment builders
' in envelope order and hands the text to SaveTxt. Each builder up to BHT, and each inquiry
' segment, raises segment_count, which GenerateSE turns into the transaction's segment total.
Imports Melralin.Solutions.swdbhelper
Imports Melralin.Solutions.globals.swglobals
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO

Public Class Edi270Generator

    ''' <summary>
    ''' Holds the whole file text. GenerateEDI270 appends to it, so a second call on the same
    ''' instance adds a second interchange after the first.
    ''' </summary>
    Private edi_string As String = ""
    ''' <summary>
    ''' Counts segments from ISA through the inquiry. SE, GE and IEA do not add to it.
    ''' </summary>
    Private segment_count As Integer = 0

    Private _patientInquiryData As structInsuranceInquiry

    ''' <summary>
    ''' GetData sets this from the last Active clearinghouse row it reads, and the value becomes
    ''' GS02.
    ''' </summary>
    Private application_sender_code As Object = ""
    ''' <summary>
    ''' InitializeElements uses this as the starting control number. GenerateEDI270 later replaces
    ''' every field built from it with the number from GetRowCount.
    ''' </summary>
    Private interchange_control_number As String = "1"
    Private _insurance As List(Of Integer)
    Private _providers As List(Of Integer)

    Private edi270_processed_path As String = ""
    ''' <summary>
    ''' Holds the folder the file is written to. An empty value stops GenerateEDI270 with a message.
    ''' </summary>
    Private edi270_path As String = ""
    ''' <summary>
    ''' Keeps the id from GetRowCount so that SaveTxt records the same id that was put in ISA13.
    ''' </summary>
    Private incremental_unique_id As String = ""
    Private transactionCount As Integer = 0

    ''' <summary>
    ''' Element values are named by segment and position. The Generate functions join them with *
    ''' and end each segment with ~.
    ''' </summary>
    Private ISA01 As String = ""
    Private ISA02 As String = ""
    Private ISA03 As String = ""
    Private ISA04 As String = ""
    Private ISA05 As String = ""
    Private ISA06 As String = ""
    Private ISA07 As String = ""
    Private ISA08 As String = ""
    Private ISA09 As String = ""
    Private ISA10 As String = ""
    Private ISA11 As String = ""
    Private ISA12 As String = ""
    Private ISA13 As String = ""
    Private ISA14 As String = ""
    Private ISA15 As String = ""
    Private ISA16 As String = ""
    Private GS01 As String = ""
    Private GS02 As String = ""
    Private GS03 As String = ""
    Private GS04 As String = ""
    Private GS05 As String = ""
    Private GS06 As String = ""
    Private GS07 As String = ""
    Private GS08 As String = ""
    Private ST01 As String = ""
    Private ST02 As String = ""
    Private BHT01 As String = ""
    Private BHT02 As String = ""
    Private BHT03 As String = ""
    Private BHT04 As String = ""
    Private BHT05 As String = ""
    Private SE01 As String = ""
    Private SE02 As String = ""
    Private GE01 As String = ""
    Private GE02 As String = ""
    Private IEA01 As String = ""
    Private IEA02 As String = ""

    
    Public Sub New(ByVal patientInquiryData As structInsuranceInquiry)
        _patientInquiryData = patientInquiryData
        GetData()
        InitializeElements()
    End Sub

    ''' <summary>
    ''' With several Active clearinghouses, the last row read supplies the sender code, and with
    ''' none it stays empty. The paths come only from billing_settings row 1.
    ''' </summary>
    Private Sub GetData()
        Dim SQLstr As String

        SQLstr = "SELECT * FROM clearinghouses WHERE status = 'Active'"
        Dim datareader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, SQLstr)
        While datareader.Read()
            application_sender_code = sNullToEmpty(datareader("application_sender_code"))
        End While
        datareader.Close()

        SQLstr = "SELECT edi270_processed_path, edi270_path FROM billing_settings WHERE billing_settings_id = 1"
        datareader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, SQLstr)
        _providers = New List(Of Integer)

        While datareader.Read()
            edi270_path = sNullToEmpty(datareader("edi270_path"))
            edi270_processed_path = sNullToEmpty(datareader("edi270_processed_path"))
        End While
        datareader.Close()

    End Sub

    Private Sub InitializeElements()
        ' The date fields use a four-digit year for GS04 and BHT04 and yyMMdd for ISA09. GS05
        ' appends 00 seconds to HHmm, so 1405 becomes 140500.
        Dim dateNow = DateTime.Today.ToString("yyyyMMdd")
        Dim timeNow = DateTime.Now.ToString("HHmm")

        Dim datenYear = DateTime.Today.ToString("yyMMdd")
        Dim timenSeconds = timeNow + "00"
        ' ISA
        ISA01 = "00"
        ' Ten spaces keep the fixed-width authorization and security fields at full length, while
        ' the 00 qualifiers say those fields carry no data.
        ISA02 = "          "
        ISA03 = "00"
        ISA04 = "          "
        ISA05 = "ZZ"
        ISA06 = ""
        ISA07 = "ZZ"
        ISA08 = ""
        ISA09 = datenYear
        ISA10 = timeNow
        ISA11 = "U"
        ISA12 = "00401"
        ISA13 = interchange_control_number
        ' Left-pads to nine characters, so 1 becomes 000000001.
        While CharacterCount(ISA13) < 9
            ISA13 = "0" + ISA13
        End While
        ISA14 = "0"
        ISA15 = "P"
        ISA16 = ":"
        ' GS
        GS01 = "HS"
        GS02 = application_sender_code
        GS03 = "CMS"
        GS04 = dateNow
        GS05 = timenSeconds
        GS06 = "0" + interchange_control_number
        GS07 = "X"
        GS08 = "004010X092A1"
        ' ST
        ST01 = "270"
        ST02 = interchange_control_number
        ' Pads until the value is longer than three characters, so 1 becomes 0001 and 12345 stays
        ' as it is.
        While CharacterCount(ST02) <= 3
            ST02 = "0" + ST02
        End While
        ' BHT
        BHT01 = "0022"
        BHT02 = "13"
        BHT03 = ""
        BHT04 = dateNow
        BHT05 = timeNow
        ' SE
        SE01 = ""
        SE02 = ""
        ' GE
        GE01 = ""
        GE02 = ""
        ' IEA
        ' One functional group.
        IEA01 = "1"
        IEA02 = ""
    End Sub

    ''' <summary>
    ''' Counts the characters by walking the string, which gives the same result as Length.
    ''' </summary>
    Private Function CharacterCount(ByVal _string As String) As Integer
        Dim count As Integer = 0
        For Each c As Char In _string
            count += 1
        Next
        Return count
    End Function

    Public Sub GenerateEDI270()
        ' VB compares a string to Nothing as if it were an empty string, so an empty path also
        ' takes the message branch.
        If edi270_path <> Nothing Then
            ' The new id drives all three control numbers. For id 7, ISA13 is 000000007, GS06 is
            ' 07 and ST02 is 0007. GE02 and IEA02 copy GS06 and ISA13 so the trailers match the
            ' headers.
            incremental_unique_id = GetRowCount()
            ISA13 = incremental_unique_id
            While CharacterCount(ISA13) < 9
                ISA13 = "0" + ISA13
            End While
            GS06 = "0" + incremental_unique_id

            ST02 = incremental_unique_id
            While CharacterCount(ST02) <= 3
                ST02 = "0" + ST02
            End While
            GE02 = GS06
            IEA02 = ISA13
            ' Operands are evaluated left to right, so the inquiry segments are counted before
            ' GenerateSE reads segment_count.
            edi_string = edi_string + "" + GenerateISA() + GenerateGS() + GenerateST() + GenerateBHT() + GenerateInquiry(_patientInquiryData) + GenerateSE() + GenerateGE() + GenerateIEA()
            SaveTxt()
        Else
            MsgBox("Missing a path to the EDI 270(Insurance Inquiry).")
        End If

    End Sub

    Private Function GenerateInquiry(ByVal patientInquiryData As structInsuranceInquiry) As String
        Dim inquiry As String = ""
        Dim regularHL = 3
        Dim code22 = "22"
        Dim code21 = "21"
        Dim patient_counter = 0
        Dim HLcounter = 1

        ' Each patient id runs its own query, and each row read writes three HL levels. Level 20
        ' has no parent, level 21 points to it, and level 22 points to the 21 with HL04 0 to mark
        ' no children. A second patient continues the numbering at 4, again with an empty parent
        ' on its level 20.
        For Each inq In _patientInquiryData.PatientId
            Dim SQLstr = "SELECT first_name, last_name FROM patient where patient_id = " + inq.ToString()
            Dim reader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, SQLstr)
            While reader.Read()
                ' patient_counter advances once per row read. PayerId, Npi and PolicyNo are read
                ' at that same index, so each needs an entry for every returned patient row.
                inquiry += "" + Generate_HL(HLcounter, "", "20", "1") + Generate2100A_NM1(_patientInquiryData.PayerId(patient_counter))
                HLcounter += 1
                ' HLcounter - 1 is the previous level's number and is converted to a string for
                ' HL02.
                inquiry += "" + Generate_HL(HLcounter, HLcounter - 1, code21, "1") + Generate2100B_NM1(_patientInquiryData.Npi(patient_counter))
                HLcounter += 1
                inquiry += "" + Generate_HL(HLcounter, HLcounter - 1, code22, "0") + Generate2100C_NM1(sNullToEmpty(reader("first_name")), sNullToEmpty(reader("last_name")), _patientInquiryData.PolicyNo(patient_counter))
                HLcounter += 1
                patient_counter += 1
                regularHL += 1
                transactionCount += 1
            End While
            reader.Close()
        Next
        Return inquiry
    End Function

    Public Sub SaveTxt(Optional ByVal fileName As String = Nothing)
        Dim fileEdi As FileStream
        Dim path As String
        Dim datastring As [Byte]()

        Dim aut As Boolean = False
        ' With no name given, a name of the form file_edi_270p_MM_DD_YYYY_HH_MM_SS.txt is built
        ' from the local clock.
        If (fileName = Nothing) Then

            fileName = "file_edi_270p_" & _
                Date.Today.Month.ToString("00") & "_" & _
                Date.Today.Day.ToString("00") & "_" & _
                Date.Today.Year.ToString() + "_" + _
                TimeOfDay.Hour.ToString("00") & "_" + _
                TimeOfDay.Minute.ToString("00") + "_" + _
                TimeOfDay.Second.ToString("00") & _
                ".txt"
            aut = False
        Else
            aut = True
        End If

        path = edi270_path + "\" + fileName

        ' File.Create overwrites any file already at this path.
        fileEdi = File.Create(path)
        datastring = New UTF8Encoding(True).GetBytes(edi_string)

        fileEdi.Write(datastring, 0, datastring.Length)
        fileEdi.Close()

        ' Recording the id lets the next GetRowCount return the following number.
        InsertIntoEDI270Table(incremental_unique_id, fileName, edi_string)
    End Sub
   

    Private Function GenerateISA() As String
        Dim ISA As String = ""
        ' Each element is written exactly as stored, so the fixed widths depend on the values set
        ' in InitializeElements. ISA16 supplies the component separator.
        ISA = "ISA*" + ISA01 + "*" + ISA02 + "*" + ISA03 + "*" + ISA04 + "*" + ISA05 + "*" + ISA06 + "*" + ISA07 + "*" + ISA08 + "*" + ISA09 + "*" + ISA10 + "*" + ISA11 + "*" + ISA12 + "*" + ISA13 + "*" + ISA14 + "*" + ISA15 + "*" + ISA16 + "~"
        segment_count+=1
        Return ISA
    End Function

    Private Function GenerateGS() As String
        Dim GS As String = ""
        GS = "GS*" + GS01 + "*" + GS02 + "*" + GS03 + "*" + GS04 + "*" + GS05 + "*" + GS06 + "*" + GS07 + "*" + GS08 + "~"
        segment_count+=1
        Return GS
    End Function

    Private Function GenerateST() As String
        Dim ST As String = ""
        ST = "ST*" + ST01 + "*" + ST02 + "~"
        segment_count+=1
        Return ST
    End Function
    Private Function GenerateBHT() As String
        Dim BHT As String = ""
        BHT = "BHT*" + BHT01 + "*" + BHT02 + "*" + BHT03 + "*" + BHT04 + "*" + BHT05 + "~"
        segment_count+=1
        Return BHT
    End Function
    ''' <summary>
    ''' The parameters are strings, so the numeric counters from GenerateInquiry are converted
    ''' implicitly. An empty HL02 leaves the parent slot blank, giving HL*1**20*1~.
    ''' </summary>
    Private Function Generate_HL(ByVal HL01 As String, ByVal HL02 As String, ByVal HL03 As String, ByVal HL04 As String) As String
        Dim hl As String = ""
        hl = "HL*" + HL01 + "*" + HL02 + "*" + HL03 + "*" + HL04 + "~"
        segment_count+=1
        Return hl
    End Function
    Private Function Generate2100A_NM1(ByVal information_source_primary_identifier As String) As String
        ' Five empty elements after the entity type put PI in NM108 and the payer id in NM109.
        Dim nm As String = "NM1*PR*2******PI*" + information_source_primary_identifier + "~"
        segment_count+=1
        Return nm
    End Function
    Private Function Generate2100C_NM1(ByVal first_name As String, ByVal last_name As String, ByVal policy_no As String) As String
        ' The last name goes to NM103 and the first name to NM104. Three empty elements then put
        ' MI and the policy number in NM108 and NM109.
        Dim nm As String = "NM1*IL*1*" + last_name + "*" + first_name + "****MI*" + policy_no + "~"
        segment_count+=1
        Return nm
    End Function
    Private Function Generate2100B_NM1(ByVal information_receiver_identification_number As String) As String
        Dim nm As String = "NM1*1P*2******XX*" + information_receiver_identification_number + "~"
        segment_count+=1
        Return nm
    End Function
    ''' <summary>
    ''' Returns only the segment tag, but still adds one to segment_count.
    ''' </summary>
    Private Function Generate2100C_REF() As String
        Dim REF As String = "REF*"
        segment_count+=1
        Return REF
    End Function
    Private Function Generate2100_DMG() As String
        Dim DMG As String = "DMG*"
        segment_count+=1
        Return DMG
    End Function
    ''' <summary>
    ''' With one patient, ISA, GS, ST, BHT and six inquiry segments make segment_count 10, so SE01
    ''' is 9. SE02 repeats ST02 so the trailer names the same transaction.
    ''' </summary>
    Private Function GenerateSE() As String
        ' Counts ST through SE: every segment built before SE except ISA and GS, plus SE itself.
        SE01 = segment_count - 1
        SE02 = ST02

        Dim SE As String = ""
        SE = "SE*" + SE01 + "*" + SE02 + "~"
        Return SE
    End Function
    ''' <summary>
    ''' GenerateEDI270 already set GE02 to GS06, so the group trailer repeats the group control
    ''' number.
    ''' </summary>
    Private Function GenerateGE() As String
        ' The group holds one transaction set.
        GE01 = "1"

        Dim GE As String = ""
        GE = "GE*" + GE01 + "*" + GE02 + "~"
        Return GE
    End Function
    Private Function GenerateIEA() As String
        ' Sets IEA02 again from ISA13, giving the same value GenerateEDI270 already assigned.
        IEA02 = ISA13

        Dim iea As String = ""
        iea = "IEA*" + IEA01 + "*" + IEA02 + "~"
        Return iea
    End Function
    ''' <summary>
    ''' Takes the file_id of the last row the reader returns and adds one, and an empty table gives
    ''' 1. This is not a row count: if ids 3 and 8 come back in that order, the result is 9.
    ''' </summary>
    Private Function GetRowCount() As String
        Dim SQLstr = "select file_id from edi270_file"
        Dim reader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, SQLstr)
        Dim count As Integer
        While reader.Read()
            count = intNullToEmpty(reader("file_id"))
        End While
        reader.Close()
        count += 1
        Return count.ToString()
    End Function

    Private Sub InsertIntoEDI270Table(ByVal file_id As String, ByVal file_name As String, ByVal file_string As String)
        ' file_id goes in unquoted as a number, and quotes in the name are doubled for the SQL
        ' literal. The creation time comes from dbo.offsetdate, which is given gTimeOffset.
        Dim sqlInsert = "INSERT INTO edi270_file (file_id, file_name, create_dt)VALUES(" + file_id + ", '" + file_name.Replace("'", "''") + "', dbo.offsetdate(" + gTimeOffset.ToString() + "))"
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sqlInsert)
    End Sub
End Class
