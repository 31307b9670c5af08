' Turns a list of claim ids into CMS 1500 output in two parallel forms and lets the user print or
' save either one. The constructor reads the layout settings for one form id. PopulateCMS_1500
' then fills a PDF template once per page of each claim, flattens each filled page and appends it
' to a preview PDF. In the same pass it renders the claim's fields into fixed character grids,
' which it keeps as FormData entries. Show loads the preview into the viewer, and the print button
' either prints that PDF or passes the grid text to PrintData. PrintData sends the text to a
' printer through PrintPage, or writes it to a text file or a PDF file. Both temporary PDF files
' stay on disk until the form closes.
Imports System.IO
Imports PDFTech

Imports SchedulerGlobals
Imports melralin.solutions.swdbhelper
Imports melralin.solutions.globals
Imports melralin.solutions.globals.swglobals

Imports C1.C1Pdf
Imports SchedulerGlobals.globals

''' <summary>
''' A Windows form whose designer part supplies the viewer and pbPrint controls. The whole
''' generation runs inside the constructor, so each set of claim ids needs a new instance; the
''' button handler and Show only use what the constructor produced.
''' </summary>
Public Class FormDataGenerator


    ''' <summary>
    ''' Holds one printed page of one claim in two text versions. RawStringData is the full 67 by 86
    ''' character grid. FormattedStringData drops the outer rows and columns, leaving 60 lines of 79
    ''' characters, and is what goes to the printer and into exported PDFs.
    ''' </summary>
    Public Structure FormData
        Dim RawStringData As String
        Dim FormattedStringData As String

    End Structure

    ''' <summary>
    ''' When set, FormatPrinterFormData ignores the claim data and fills alternate grid rows with x
    ''' characters, so the printout shows where each character cell lands on the preprinted form.
    ''' </summary>
    Public TestMode As Boolean = False
    ''' <summary>
    ''' GenerateTxtFile and GeneratePDFFile are one-shot switches. The button handler sets one of
    ''' them just before calling PrintData, and PrintData clears it again whether the save succeeds
    ''' or fails, so the next call prints by default.
    ''' </summary>
    Public GenerateTxtFile As Boolean
    Public GeneratePDFFile As Boolean
    Public ShowOnScreen As Boolean

    Private _formId As Integer
    Private _patientId As Integer
    Private _officeId As Integer
    Private _caseId As Integer
    Private _claimId As Integer
    Private _providerId As Integer

    'Anything deliniated with a "PDF" are settings for PDF forms
    Private _FontSize As Single = 11.65
    ''' <summary>
    ''' Printer layout read from grid_forms by GetProperties. The four margins become PrintDocument
    ''' margins in hundredths of an inch. _LinesPerPage caps the lines drawn per PrintPage call.
    ''' _OffsetY is the vertical step between text lines and _OffsetX is added to the left margin.
    ''' </summary>
    Private _LeftMargin, _TopMargin, _BottomMargin, _RightMargin, _
    _LinesPerPage, _OffsetY, _OffsetX As Single
    ''' <summary>
    ''' These feed makePDF only. _PdfOffsetY is the line step, _PdfTopMargin already includes the
    ''' PDF print offset in y, and the font size default of 12.47 stays when the settings row is
    ''' missing.
    ''' </summary>
    Private _PdfFontSize As Single = 12.47
    Private _PdfOffsetX, _PdfOffsetY, _PdfTopMargin, _PdfLeftMargin As Single

    ''' <summary>
    ''' One FormData per generated page, in claim order and then page order. PrintData treats each
    ''' entry as one printed sheet, so a list index plus one is a page number in the print dialog.
    ''' </summary>
    Private _aFormmatedPrintData As ArrayList = New ArrayList
    Private _aClaimIds As ArrayList = New ArrayList
    ''' <summary>
    ''' Starts as Nothing and is passed by reference into PopulateCMS_1500, which hands it to
    ''' GetClaimData to receive one field dictionary per claim.
    ''' </summary>
    Private _aClaimData As ArrayList

    Private _WhoCalledMe As globals.CalledFrom
    ''' <summary>
    ''' tempFileName is the combined preview PDF that Show loads and SavePDF copies.
    ''' filledTempFileName is rewritten for every single filled page before it is appended.
    ''' FormClosing deletes both files.
    ''' </summary>
    Private tempFileName As String = ""
    Private filledTempFileName As String = ""
    ''' <summary>
    ''' Shared between PrintData, which opens the reader and font, and printDocument1_PrintPage,
    ''' which reads lines from the reader across successive page events until it is exhausted.
    ''' </summary>
    Private fileToPrint As StreamReader
    Private printFont As Font
    ''' <summary>
    ''' Names of template fields that keep their border when PopulateCMS_1500 strips borders from
    ''' all other edit fields. LoadCheckboxNames fills the list before any document is built.
    ''' </summary>
    Private aCheckBoxNames As New ArrayList
    Private PaymentDt As Date
    ''' <summary>
    ''' Set by PrintPage when it stops at a form-feed line. The next PrintPage call reads it so that
    ''' the first line of the new page skips the form-feed check. It is public and is not reset by
    ''' PrintData.
    ''' </summary>
    Public bNewPage As Boolean
    ''' <summary>
    ''' One-based page number within the current claim. PopulateCMS_1500 resets it for each claim
    ''' and raises it when charges overflow onto another page. FormatPrinterFormData uses it to
    ''' choose page-specific fields, and the insurance address swap runs only while it is 1.
    ''' </summary>
    Public CurrClaimPageCount As Integer

    Private prevLinePos As Long                                 'This variable holds the pos of the previous line to be printed, it is used when the bottom margin is reached on the form, previously printed line is the last instance in the printing data string
    Private prevLineStr As String       'Holds the line of data from the previous printed line. This variable is used when the bottom margin is reached

    ''' <summary>
    ''' Six service lines fit on one page, matching the template's numbered charge fields 1 to 6.
    ''' The claim dictionary holds keys for up to 48 charges, so one claim can produce at most eight
    ''' pages.
    ''' </summary>
    Private Const MAX_CHARGES_PER_PAGE As Integer = 6
    Private Const MAX_TOTAL_CHARGES As Integer = 48

    ''' <summary>
    ''' The order matters here. The checkbox list must exist before fields are styled, and the form
    ''' settings must be loaded before anything is printed. PopulateCMS_1500 then does all the
    ''' generation, so by the time the constructor returns, the preview file and the per-page print
    ''' data are complete.
    ''' </summary>
    Public Sub New(ByVal pnFormId As Integer, ByVal pClaimIds As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        viewer.setActivationCode("YOUR_VIEWER_ACTIVATION_CODE", "licensee@company.example")
        viewer.Zoom = 100
        _formId = pnFormId
        _aClaimIds = pClaimIds

        LoadCheckboxNames()
        GetProperties()

        ' _aClaimData is still Nothing at this point. PopulateCMS_1500 therefore skips its
        ' clearing step and relies on GetClaimData to supply the claim dictionaries through the
        ' ByRef argument.
        PopulateCMS_1500(_aClaimIds, _aClaimData)
    End Sub


    ''' <summary>
    ''' The list is cleared first so that a repeated call does not add duplicates. Contains checks
    ''' the names exactly as written, so they must match the template's field names character for
    ''' character.
    ''' </summary>
    Private Sub LoadCheckboxNames()
        aCheckBoxNames.Clear()
        aCheckBoxNames.Add("grp_health_plan")     'Group Health Plan Checkbox
        aCheckBoxNames.Add("medicare")      'Medicare Checkbox
        aCheckBoxNames.Add("medicaid")      'Medicaid Checkbox
        aCheckBoxNames.Add("tricare")      'Tricare Checkbox
        aCheckBoxNames.Add("champva")      'champva Checkbox
        aCheckBoxNames.Add("feca_blk")      'feca_blk Checkbox
        aCheckBoxNames.Add("other")      'other Checkbox

        aCheckBoxNames.Add("insured_sex_female")      'Female Checkbox
        aCheckBoxNames.Add("insured_sex_male")      'Male Checkbox

        aCheckBoxNames.Add("relation_self")    'Self Checkbox
        aCheckBoxNames.Add("relation_spouse")    'Spouse Checkbox
        aCheckBoxNames.Add("relation_child")    'Child Checkbox
        aCheckBoxNames.Add("relation_other")    'Other Checkbox

        aCheckBoxNames.Add("patient_sex_female")     'Female Checkbox
        aCheckBoxNames.Add("patient_sex_male")     'Male Checkbox

        aCheckBoxNames.Add("employ_accident_y")    'Employ Yes Checkbox
        aCheckBoxNames.Add("employ_accident_n")    'Employ No Checkbox

        aCheckBoxNames.Add("auto_accident_y")    'Auto Yes Checkbox
        aCheckBoxNames.Add("auto_accident_n")    'Auto No Checkbox

        aCheckBoxNames.Add("other_accident_y")    'Other Accident Yes Checkbox
        aCheckBoxNames.Add("other_accident_n")    'Other Accident No Checkbox

        aCheckBoxNames.Add("OtherHealthPlanYes")    'Other Insured Yes Checkbox
        aCheckBoxNames.Add("OtherHealthPlanNo")    'Other Insured No Checkbox

        aCheckBoxNames.Add("accept_assignment_y")    'Accept Assignment Yes Checkbox
        aCheckBoxNames.Add("accept_assignment_n")    'Accept Assignment No Checkbox

        aCheckBoxNames.Add("outside_lab_y")    'Outside Lab Yes Checkbox
        aCheckBoxNames.Add("outside_lab_n")    'Outside Lab No Checkbox

        aCheckBoxNames.Add("tax_ssn")    'SSN Checkbox
        aCheckBoxNames.Add("tax_ein")    'EIN Checkbox
    End Sub


    ''' <summary>
    ''' Reads one grid_forms row for _formId and copies its values into the printer and PDF layout
    ''' fields, passing each value through decNullToZero. If no row matches, the declared defaults
    ''' stay: font sizes of 11.65 and 12.47, and zero for every margin and offset. If several rows
    ''' match, the last one read wins.
    ''' </summary>
    Private Sub GetProperties()
        Dim strSQL As String
        Dim reader As SqlClient.SqlDataReader


        strSQL = "SELECT font_size, left_margin, right_margin, top_margin, bottom_margin," & _
            " lines_per_page, offset,print_offset_x, print_offset_y, pdf_font_size," & _
            " pdf_left_margin, pdf_top_margin, pdf_print_offset_y, pdf_offset, pdf_print_offset_x" & _
            " FROM grid_forms " & _
            " WHERE form_id=" & _formId.ToString

        reader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, strSQL)

        While (reader.Read)
            _FontSize = swglobals.decNullToZero(reader.Item("font_size"))
            _LeftMargin = swglobals.decNullToZero(reader.Item("left_margin"))
            _TopMargin = swglobals.decNullToZero(reader.Item("top_margin"))
            _BottomMargin = swglobals.decNullToZero(reader.Item("bottom_margin"))
            _RightMargin = swglobals.decNullToZero(reader.Item("right_margin"))
            _LinesPerPage = swglobals.decNullToZero(reader.Item("lines_per_page"))
            ' The vertical line step combines two columns. For example, offset 17 and
            ' print_offset_y 0.5 give 17.5 units between consecutive printed lines. In the same
            ' way, pdf_top_margin and pdf_print_offset_y are summed into _PdfTopMargin.
            _OffsetY = CSng(swglobals.decNullToZero(reader.Item("offset"))) + CSng(swglobals.decNullToZero(reader.Item("print_offset_y")))
            _OffsetX = swglobals.decNullToZero(reader.Item("print_offset_x"))

            _PdfFontSize = swglobals.decNullToZero(reader.Item("pdf_font_size"))
            _PdfLeftMargin = swglobals.decNullToZero(reader.Item("pdf_left_margin"))
            _PdfTopMargin = CSng(swglobals.decNullToZero(reader.Item("pdf_top_margin"))) + CSng(swglobals.decNullToZero(reader.Item("pdf_print_offset_y")))
            _PdfOffsetY = swglobals.decNullToZero(reader.Item("pdf_offset"))
            _PdfOffsetX = swglobals.decNullToZero(reader.Item("pdf_print_offset_x"))
        End While
        reader.Close()
    End Sub

    ''' <summary>
    ''' Processes every claim dictionary in turn. For each page of a claim it loads the blank
    ''' template, copies dictionary values into named fields, and applies the value rewrites:
    ''' addresses cleaned, PXC changed to ZZ, totals and paid amounts padded, and the insurance
    ''' address swap. It then flattens and appends the page and builds that page's text versions.
    ''' Some rewrites are stored back into the claim dictionary, so later pages and the text output
    ''' see the changed values. Any exception ends the whole batch with two message boxes.
    ''' </summary>
    Public Sub PopulateCMS_1500(ByVal ClaimIds As ArrayList, ByRef ClaimData As ArrayList)

        'Note:  if using a newer version of pdftech.net.dll - you may have to get a newer license key otherwise you get broken output 

        Try

            Dim bPrevCptFilled As Boolean

            PDFTech.PDFDocument.License = "YOUR_PDFTECH_LICENSE_KEY"
            Dim sDefaultFormPath As String = "reports\cms1500_unlocked.pdf"

            Dim sFinalPrintString As String = ""
            Dim sFlattenedFileName As String = ""
            Dim CptCount As Integer = 0
            bPrevCptFilled = True
            ' Assigning Nothing to these value-type locals gives zero. The same resets at the top
            ' of each page make every page total start from 0.
            Dim paid_dollars As Decimal = Nothing
            Dim ttl_charge_dollars As Integer = Nothing
            Dim ttl_charges As Decimal = Nothing

            ' Earlier results are cleared only when a claim list already exists, so a repeated
            ' call on the same instance replaces both the claim data and the collected print pages
            ' instead of adding to them.
            If Not ClaimData Is Nothing Then
                ClaimData.Clear()
                _aFormmatedPrintData.Clear()
            End If

            Dim oFormFieldProps As globals.FormFieldProps = Nothing


            'NOTE: ideally, this claims data object will be created in the forms data dictionary when only ONE claim is selected 
            'The form grid, and data of that form can be used to create a structured data object 
            'When multiple claims are selected, we should simply loop through each claim and create the structured data object each time

            Dim cData As New ClaimStructuredData(CalledFrom.SchedulerPatientForm, 0)
            cData.GetClaimData(ClaimIds, ClaimData)

            ' If GetClaimData leaves the list as Nothing, the method returns before any temporary
            ' file name is set. No preview file then exists for Show to load.
            If ClaimData Is Nothing Then Exit Sub

            ' Both temporary names are built from the template file name minus its four-character
            ' .pdf ending, followed by _temp_ or _temp_filled_. After that come the current month,
            ' day, year, hour, minute and second joined by underscores, all inside the reports
            ' folder of the application directory. Two runs within the same second therefore
            ' produce the same names.
            tempFileName = gApplicationExeDirectory & "reports\" & System.IO.Path.GetFileName(sDefaultFormPath).Substring(0, System.IO.Path.GetFileName(sDefaultFormPath).Length - 4) & "_temp_" & Date.Today.Month.ToString & "_" & Date.Today.Day.ToString & "_" & Date.Today.Year.ToString & "_" & TimeOfDay.Hour.ToString & "_" & TimeOfDay.Minute.ToString & "_" & TimeOfDay.Second.ToString & ".pdf"
            filledTempFileName = gApplicationExeDirectory & "reports\" & System.IO.Path.GetFileName(sDefaultFormPath).Substring(0, System.IO.Path.GetFileName(sDefaultFormPath).Length - 4) & "_temp_filled_" & Date.Today.Month.ToString & "_" & Date.Today.Day.ToString & "_" & Date.Today.Year.ToString & "_" & TimeOfDay.Hour.ToString & "_" & TimeOfDay.Minute.ToString & "_" & TimeOfDay.Second.ToString & ".pdf"
            Dim i As Integer = 0

            Dim sourceDoc As New PDFTech.PDFDocument(tempFileName)

            ' The page that is current in the freshly created document is removed before any
            ' filled page is appended to it.
            sourceDoc.Pages.Delete(sourceDoc.CurrentPage)


            ' Each dictionary holds one claim and maps field keys to FormFieldProps. Its Text is
            ' written into the PDF, and its position and page properties are used by
            ' FormatPrinterFormData.
            For Each dic As Dictionary(Of String, globals.FormFieldProps) In ClaimData

                'loop through the data dic and flatten to the output doc
                CptCount = 1
                ' Charge numbering and page numbering restart for every claim, so the first page
                ' of each claim reads charge keys from 1 upward.
                CurrClaimPageCount = 1

                'Loop until its false
                Do While True
                    ' This flag is cleared at the start of every page and set again only if a
                    ' charge exists after the last one placed. That makes it the sole signal for
                    ' adding another page to the claim.
                    bPrevCptFilled = False
                    paid_dollars = Nothing
                    ttl_charge_dollars = Nothing
                    ttl_charges = Nothing

                    ' Each pass starts from a new document on the filled temp path with its
                    ' initial page removed and the template loaded. Fields set on the previous
                    ' page or claim are therefore not present. The same temp file is overwritten
                    ' on every pass.
                    Dim tDoc As New PDFTech.PDFDocument(filledTempFileName)
                    tDoc.Pages.Delete(tDoc.CurrentPage)

                    tDoc.LoadPdf(sDefaultFormPath)


                    i = 0


                    'loop through all data fields and set the background transparent
                    While (i < tDoc.AcroForm.Fields.Count)
                        ' Fields are walked by index and only PDFEdit controls are changed. Every
                        ' edit field whose name is not in aCheckBoxNames loses its border, while
                        ' the listed box fields keep theirs.
                        Dim theCurrField As PDFTech.PDFControl = tDoc.AcroForm.Fields(i)

                        If TypeOf theCurrField Is PDFEdit Then

                            If Not aCheckBoxNames.Contains(theCurrField.Name) Then

                                CType(tDoc.AcroForm.Fields(i), PDFEdit).BorderStyle = PDFTech.BorderStyle.BorderStyleNone

                            End If
                        End If

                        i += 1
                    End While

                    ' Every assignment below follows the same pattern. The template field is
                    ' looked up by name and written only if it exists, but the dictionary is
                    ' indexed directly. A missing template field is skipped quietly, while a
                    ' missing dictionary key throws KeyNotFoundException and ends the whole run in
                    ' the Catch at the end.
                    If Not tDoc.AcroForm.Fields.Item("PatientName") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PatientName"), PDFEdit).Text = dic("patient_name").Text
                    If Not tDoc.AcroForm.Fields.Item("month_birth_digit") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("month_birth_digit"), PDFEdit).Text = dic("month_birth_mm").Text
                    If Not tDoc.AcroForm.Fields.Item("day_birth_digit") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("day_birth_digit"), PDFEdit).Text = dic("day_birth_dd").Text
                    If Not tDoc.AcroForm.Fields.Item("year_birth_XX") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("year_birth_XX"), PDFEdit).Text = dic("year_birth_yy").Text

                    If Not tDoc.AcroForm.Fields.Item("patient_sex_female") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("patient_sex_female"), PDFEdit).Text = dic("patient_sex_female").Text
                    If Not tDoc.AcroForm.Fields.Item("patient_sex_male") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("patient_sex_male"), PDFEdit).Text = dic("patient_sex_male").Text

                    ' The two address lines are joined with a space and stripped of number signs,
                    ' periods and commas. For example, "12 Main St." and "Apt #4" become "12 Main
                    ' St Apt 4". The result replaces patient_address in dic, so the PDF field and
                    ' the later text output both use it, while patient_address2 keeps its own
                    ' value.
                    Dim sPatientAddress = dic("patient_address").Text & " " & dic("patient_address2").Text
                    If sPatientAddress <> "" Then

                        sPatientAddress = sPatientAddress.Replace("#", "")
                        sPatientAddress = sPatientAddress.Replace(".", "")
                        sPatientAddress = sPatientAddress.Replace(",", "")


                    End If

                    ' 03/09/2019
                    ' Update the default address lines to remove commas periods and number symbols
                    oFormFieldProps = New globals.FormFieldProps
                    If dic.TryGetValue("patient_address", oFormFieldProps) Then
                        oFormFieldProps.Text = sPatientAddress
                        dic("patient_address") = oFormFieldProps
                    End If

                    If Not tDoc.AcroForm.Fields.Item("PatientAddress") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PatientAddress"), PDFEdit).Text = dic("patient_address").Text
                    If Not tDoc.AcroForm.Fields.Item("PatientCity") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PatientCity"), PDFEdit).Text = dic("patient_city").Text
                    If Not tDoc.AcroForm.Fields.Item("patient_state") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("patient_state"), PDFEdit).Text = dic("patient_state").Text
                    If Not tDoc.AcroForm.Fields.Item("PatientZip") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PatientZip"), PDFEdit).Text = dic("patient_zip").Text
                    If Not tDoc.AcroForm.Fields.Item("PatientAreaCode") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PatientAreaCode"), PDFEdit).Text = ReturnPhoneAreaCode(dic("patient_phone").Text)
                    If Not tDoc.AcroForm.Fields.Item("PatientPhone") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PatientPhone"), PDFEdit).Text = ReturnPhoneNumberNoAreaCode(dic("patient_phone").Text)

                    If Not tDoc.AcroForm.Fields.Item("grp_health_plan") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("grp_health_plan"), PDFEdit).Text = dic("grp_health_plan").Text

                    If Not tDoc.AcroForm.Fields.Item("medicare") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("medicare"), PDFEdit).Text = dic("medicare").Text
                    If Not tDoc.AcroForm.Fields.Item("medicaid") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("medicaid"), PDFEdit).Text = dic("medicaid").Text
                    If Not tDoc.AcroForm.Fields.Item("tricare") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("tricare"), PDFEdit).Text = dic("tricare").Text
                    If Not tDoc.AcroForm.Fields.Item("champva") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("champva"), PDFEdit).Text = dic("champva").Text
                    If Not tDoc.AcroForm.Fields.Item("feca_blk") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("feca_blk"), PDFEdit).Text = dic("feca_blk").Text
                    If Not tDoc.AcroForm.Fields.Item("other") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("other"), PDFEdit).Text = dic("other").Text

                    If Not tDoc.AcroForm.Fields.Item("insur_policy_no") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("insur_policy_no"), PDFEdit).Text = dic("insur_policy_no").Text

                    If Not tDoc.AcroForm.Fields.Item("insured_name") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("insured_name"), PDFEdit).Text = dic("insured_name").Text

                    Dim sInsuredAddress = dic("insured_address").Text & " " & dic("insured_address2").Text
                    If sInsuredAddress <> "" Then

                        sInsuredAddress = sInsuredAddress.Replace("#", "")
                        sInsuredAddress = sInsuredAddress.Replace(".", "")
                        sInsuredAddress = sInsuredAddress.Replace(",", "")
                    End If

                    ' 03/09/2019
                    ' Update the default address lines to remove commas periods and number symbols
                    oFormFieldProps = New globals.FormFieldProps
                    If dic.TryGetValue("insured_address", oFormFieldProps) Then
                        oFormFieldProps.Text = sInsuredAddress
                        dic("insured_address") = oFormFieldProps
                    End If

                    If Not tDoc.AcroForm.Fields.Item("InsuredAddress") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredAddress"), PDFEdit).Text = dic("insured_address").Text
                    If Not tDoc.AcroForm.Fields.Item("InsuredCity") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredCity"), PDFEdit).Text = dic("insured_city").Text
                    If Not tDoc.AcroForm.Fields.Item("InsuredState") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredState"), PDFEdit).Text = dic("insured_state").Text
                    If Not tDoc.AcroForm.Fields.Item("InsuredZip") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredZip"), PDFEdit).Text = dic("insured_zip").Text
                    If Not tDoc.AcroForm.Fields.Item("InsuredPhoneAreaCode") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredPhoneAreaCode"), PDFEdit).Text = ReturnPhoneAreaCode(dic("insured_phone").Text)
                    If Not tDoc.AcroForm.Fields.Item("InsuredPhone") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredPhone"), PDFEdit).Text = ReturnPhoneNumberNoAreaCode(dic("insured_phone").Text)

                    If Not tDoc.AcroForm.Fields.Item("relation_self") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("relation_self"), PDFEdit).Text = dic("relation_self").Text
                    If Not tDoc.AcroForm.Fields.Item("relation_spouse") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("relation_spouse"), PDFEdit).Text = dic("relation_spouse").Text
                    If Not tDoc.AcroForm.Fields.Item("relation_child") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("relation_child"), PDFEdit).Text = dic("relation_child").Text
                    If Not tDoc.AcroForm.Fields.Item("relation_other") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("relation_other"), PDFEdit).Text = dic("relation_other").Text

                    ' When the medicare entry holds "X", the three other-insured fields are not
                    ' written and keep whatever the template holds. HandleChangesSaveToDisk
                    ' applies a matching Medicare rule to the text output.
                    If dic("medicare").Text <> "X" Then
                        If Not tDoc.AcroForm.Fields.Item("OtherInsuredName") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherInsuredName"), PDFEdit).Text = dic("other_ins_name").Text
                        If Not tDoc.AcroForm.Fields.Item("OtherInsuredPolicyNumber") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherInsuredPolicyNumber"), PDFEdit).Text = dic("other_ins_grp_policy").Text
                        If Not tDoc.AcroForm.Fields.Item("InsurancePlanName2") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsurancePlanName2"), PDFEdit).Text = dic("other_ins_plan_name").Text
                    End If

                    If Not tDoc.AcroForm.Fields.Item("employ_accident_y") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("employ_accident_y"), PDFEdit).Text = dic("employ_accident_y").Text
                    If Not tDoc.AcroForm.Fields.Item("employ_accident_n") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("employ_accident_n"), PDFEdit).Text = dic("employ_accident_n").Text

                    If Not tDoc.AcroForm.Fields.Item("auto_accident_y") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("auto_accident_y"), PDFEdit).Text = dic("auto_accident_y").Text
                    If Not tDoc.AcroForm.Fields.Item("auto_place") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("auto_place"), PDFEdit).Text = dic("auto_place").Text
                    If Not tDoc.AcroForm.Fields.Item("auto_accident_n") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("auto_accident_n"), PDFEdit).Text = dic("auto_accident_n").Text

                    If Not tDoc.AcroForm.Fields.Item("other_accident_y") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("other_accident_y"), PDFEdit).Text = dic("other_accident_y").Text
                    If Not tDoc.AcroForm.Fields.Item("other_accident_n") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("other_accident_n"), PDFEdit).Text = dic("other_accident_n").Text

                    If Not tDoc.AcroForm.Fields.Item("insur_group_no") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("insur_group_no"), PDFEdit).Text = dic("insured_group_no").Text

                    ' The same Medicare test skips the insured birth date, insured sex, other
                    ' claim id, plan name and other-health-plan yes/no fields on the PDF.
                    If dic("medicare").Text <> "X" Then
                        If Not tDoc.AcroForm.Fields.Item("InsuredDOBMonth") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredDOBMonth"), PDFEdit).Text = dic("insured_birth_mm").Text
                        If Not tDoc.AcroForm.Fields.Item("InsuredDOBDay") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredDOBDay"), PDFEdit).Text = dic("insured_birth_dd").Text
                        If Not tDoc.AcroForm.Fields.Item("InsuredDOBYear") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuredDOBYear"), PDFEdit).Text = dic("insured_birth_yy").Text

                        If Not tDoc.AcroForm.Fields.Item("insured_sex_female") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("insured_sex_female"), PDFEdit).Text = dic("insured_sex_female").Text
                        If Not tDoc.AcroForm.Fields.Item("insured_sex_male") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("insured_sex_male"), PDFEdit).Text = dic("insured_sex_male").Text

                        If Not tDoc.AcroForm.Fields.Item("OtherClaimId") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherClaimId"), PDFEdit).Text = dic("insured_claim_no").Text
                        If Not tDoc.AcroForm.Fields.Item("InsurancePlanName") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsurancePlanName"), PDFEdit).Text = dic("insur_plan_name").Text

                        If Not tDoc.AcroForm.Fields.Item("OtherHealthPlanYes") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherHealthPlanYes"), PDFEdit).Text = dic("other_health_plan_y").Text
                        If Not tDoc.AcroForm.Fields.Item("OtherHealthPlanNo") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherHealthPlanNo"), PDFEdit).Text = dic("other_health_plan_n").Text
                    End If

                    If Not tDoc.AcroForm.Fields.Item("patient_sig") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("patient_sig"), PDFEdit).Text = dic("patient_sig").Text

                    If Not tDoc.AcroForm.Fields.Item("patient_sig_date") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("patient_sig_date"), PDFEdit).Text = dic("patient_sig_date").Text

                    If Not tDoc.AcroForm.Fields.Item("insured_sig") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("insured_sig"), PDFEdit).Text = dic("insured_sig").Text

                    If Not tDoc.AcroForm.Fields.Item("IllnessDateMonth") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("IllnessDateMonth"), PDFEdit).Text = dic("accident_dt_mm").Text
                    If Not tDoc.AcroForm.Fields.Item("IllnessDateDay") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("IllnessDateDay"), PDFEdit).Text = dic("accident_dt_dd").Text
                    If Not tDoc.AcroForm.Fields.Item("IllnessDateYear") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("IllnessDateYear"), PDFEdit).Text = dic("accident_dt_yy").Text
                    If Not tDoc.AcroForm.Fields.Item("IllnessDateQual") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("IllnessDateQual"), PDFEdit).Text = dic("accident_dt_qual").Text
                    If Not tDoc.AcroForm.Fields.Item("OtherInjuryDateMonth") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherInjuryDateMonth"), PDFEdit).Text = dic("other_dt_mm").Text
                    If Not tDoc.AcroForm.Fields.Item("OtherInjuryDateDay") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherInjuryDateDay"), PDFEdit).Text = dic("other_dt_dd").Text
                    If Not tDoc.AcroForm.Fields.Item("OtherInjuryDateYear") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherInjuryDateYear"), PDFEdit).Text = dic("other_dt_yy").Text
                    If Not tDoc.AcroForm.Fields.Item("OtherInjuryQual") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OtherInjuryQual"), PDFEdit).Text = dic("other_qual").Text


                    If Not tDoc.AcroForm.Fields.Item("NoWrkFromDateMonth") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("NoWrkFromDateMonth"), PDFEdit).Text = dic("no_work_from_dt_mm").Text
                    If Not tDoc.AcroForm.Fields.Item("NoWrkFromDateDay") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("NoWrkFromDateDay"), PDFEdit).Text = dic("no_work_from_dt_dd").Text
                    If Not tDoc.AcroForm.Fields.Item("NoWrkFromDateYear") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("NoWrkFromDateYear"), PDFEdit).Text = dic("no_work_from_dt_yy").Text
                    If Not tDoc.AcroForm.Fields.Item("NoWrkToDateMonth") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("NoWrkToDateMonth"), PDFEdit).Text = dic("no_work_to_dt_mm").Text
                    If Not tDoc.AcroForm.Fields.Item("NoWrkToDateDay") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("NoWrkToDateDay"), PDFEdit).Text = dic("no_work_to_dt_dd").Text
                    If Not tDoc.AcroForm.Fields.Item("NoWrkToDateYear") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("NoWrkToDateYear"), PDFEdit).Text = dic("no_work_to_dt_yy").Text

                    If Not tDoc.AcroForm.Fields.Item("ReferringProvider") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ReferringProvider"), PDFEdit).Text = dic("refer_provider").Text
                    If Not tDoc.AcroForm.Fields.Item("ReferringProviderNPI") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ReferringProviderNPI"), PDFEdit).Text = dic("refer_provider_npi").Text
                    If Not tDoc.AcroForm.Fields.Item("ReferringProviderCustomIdDesc") Is Nothing Then

                        ' A qualifier of "PXC" is replaced by "ZZ" in dic itself before it is
                        ' written. The change therefore also reaches later pages of the same claim
                        ' and the text output built from dic. The charge-line qualifiers, the
                        ' office qualifier and the provider qualifier get the same rewrite further
                        ' down.
                        If dic("refer_provider_lbl").Text = "PXC" Then
                            oFormFieldProps = New globals.FormFieldProps
                            If dic.TryGetValue("refer_provider_lbl", oFormFieldProps) Then
                                oFormFieldProps.Text = "ZZ"
                                dic("refer_provider_lbl") = oFormFieldProps
                            End If
                        End If

                        CType(tDoc.AcroForm.Fields.Item("ReferringProviderCustomIdDesc"), PDFEdit).Text = dic("refer_provider_lbl").Text

                    End If
                    If Not tDoc.AcroForm.Fields.Item("ReferringProviderCustomId") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ReferringProviderCustomId"), PDFEdit).Text = dic("refer_provider_ein").Text

                    If Not tDoc.AcroForm.Fields.Item("HospitalizedFromDateMonth") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("HospitalizedFromDateMonth"), PDFEdit).Text = dic("hosp_dt_from_mm").Text
                    If Not tDoc.AcroForm.Fields.Item("HospitalizedFromDateDay") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("HospitalizedFromDateDay"), PDFEdit).Text = dic("hosp_dt_from_dd").Text
                    If Not tDoc.AcroForm.Fields.Item("HospitalizedFromDateYear") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("HospitalizedFromDateYear"), PDFEdit).Text = dic("hosp_dt_from_yy").Text
                    If Not tDoc.AcroForm.Fields.Item("HospitalizedToDateMonth") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("HospitalizedToDateMonth"), PDFEdit).Text = dic("hosp_dt_to_mm").Text
                    If Not tDoc.AcroForm.Fields.Item("HospitalizedToDateDay") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("HospitalizedToDateDay"), PDFEdit).Text = dic("hosp_dt_to_dd").Text
                    If Not tDoc.AcroForm.Fields.Item("HospitalizedToDateYear") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("HospitalizedToDateYear"), PDFEdit).Text = dic("hosp_dt_to_yy").Text

                    'box10d
                    If Not tDoc.AcroForm.Fields.Item("AdditionClaimInformation") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("AdditionClaimInformation"), PDFEdit).Text = dic("add_claim_info").Text

                    'Box23
                    If Not tDoc.AcroForm.Fields.Item("PriorAuthorizationNumber") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PriorAuthorizationNumber"), PDFEdit).Text = dic("insur_prior_auth").Text

                    If Not tDoc.AcroForm.Fields.Item("accept_assignment_y") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("accept_assignment_y"), PDFEdit).Text = dic("accept_assignment_y").Text
                    If Not tDoc.AcroForm.Fields.Item("accept_assignment_n") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("accept_assignment_n"), PDFEdit).Text = dic("accept_assignment_n").Text

                    'outside_lab_y outside_lab_n
                    If Not tDoc.AcroForm.Fields.Item("outside_lab_y") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("outside_lab_y"), PDFEdit).Text = dic("outside_lab_y").Text
                    If Not tDoc.AcroForm.Fields.Item("outside_lab_n") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("outside_lab_n"), PDFEdit).Text = dic("outside_lab_n").Text

                    Dim iDxVal As Integer = 1
                    If Not tDoc.AcroForm.Fields.Item("icd_ind") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("icd_ind"), PDFEdit).Text = dic("icd_ind").Text

                    ' Diagnosis fields map one to one onto keys diagnosis1 to diagnosis12, so all
                    ' twelve keys must be present in every claim dictionary even when they are
                    ' empty.
                    For iDxVal = 1 To 12
                        If Not tDoc.AcroForm.Fields.Item("Diagnosis" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("Diagnosis" & iDxVal.ToString), PDFEdit).Text = dic("diagnosis" & iDxVal.ToString).Text
                    Next


                    'box 22
                    '***************************************************
                    'ResubmissionCode
                    'box22CodeField for resubmission code
                    'box22NumberField for original ref number
                    If Not tDoc.AcroForm.Fields.Item("ResubmissionCode") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ResubmissionCode"), PDFEdit).Text = dic("resubmission_code").Text
                    If Not tDoc.AcroForm.Fields.Item("OriginalRefNo") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("OriginalRefNo"), PDFEdit).Text = dic("original_ref_no").Text

                    iDxVal = 1           '1 thru 6 possible in pdf, if loop max > 6 we will get index out of bounds error
                    paid_dollars = Nothing
                    ttl_charge_dollars = Nothing
                    'CptCount carries on from the previous page of the same claim
                    While CptCount <= MAX_TOTAL_CHARGES And iDxVal <= MAX_CHARGES_PER_PAGE
                        ' iDxVal is the service-line slot on this page, from 1 to 6. CptCount is
                        ' the charge number across the whole claim and is used in the key names.
                        ' On the second page, slot 1 reads charge_cpt7 and slot 6 reads
                        ' charge_cpt12. All six slots are filled even when the later keys hold
                        ' empty text.
                        If Not tDoc.AcroForm.Fields.Item("ChargesDescription" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesDescription" & iDxVal.ToString), PDFEdit).Text = dic("charge_description" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesFromMonth" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesFromMonth" & iDxVal.ToString), PDFEdit).Text = dic("charge_from_dt_mm" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesFromDay" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesFromDay" & iDxVal.ToString), PDFEdit).Text = dic("charge_from_dt_dd" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesFromYear" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesFromYear" & iDxVal.ToString), PDFEdit).Text = dic("charge_from_dt_yy" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesToMonth" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesToMonth" & iDxVal.ToString), PDFEdit).Text = dic("charge_to_dt_mm" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesToDay" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesToDay" & iDxVal.ToString), PDFEdit).Text = dic("charge_to_dt_dd" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesToYear" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesToYear" & iDxVal.ToString), PDFEdit).Text = dic("charge_to_dt_yy" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesPlaceService" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesPlaceService" & iDxVal.ToString), PDFEdit).Text = dic("place_of_service" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesCPT" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesCPT" & iDxVal.ToString), PDFEdit).Text = dic("charge_cpt" & CptCount.ToString).Text


                        If Not tDoc.AcroForm.Fields.Item("Charges" & iDxVal.ToString & "Modifier1") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("Charges" & iDxVal.ToString & "Modifier1"), PDFEdit).Text = dic("charge" & CptCount.ToString & "_mod1").Text
                        If Not tDoc.AcroForm.Fields.Item("Charges" & iDxVal.ToString & "Modifier2") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("Charges" & iDxVal.ToString & "Modifier2"), PDFEdit).Text = dic("charge" & CptCount.ToString & "_mod2").Text
                        If Not tDoc.AcroForm.Fields.Item("Charges" & iDxVal.ToString & "Modifier3") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("Charges" & iDxVal.ToString & "Modifier3"), PDFEdit).Text = dic("charge" & CptCount.ToString & "_mod3").Text
                        If Not tDoc.AcroForm.Fields.Item("Charges" & iDxVal.ToString & "Modifier4") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("Charges" & iDxVal.ToString & "Modifier4"), PDFEdit).Text = dic("charge" & CptCount.ToString & "_mod4").Text

                        If Not tDoc.AcroForm.Fields.Item("ChargesDiagPoint" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesDiagPoint" & iDxVal.ToString), PDFEdit).Text = dic("dx_pointer" & CptCount.ToString).Text
                        If Not tDoc.AcroForm.Fields.Item("ChargesAmt" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesAmt" & iDxVal.ToString), PDFEdit).Text = dic("charge_dollars" & CptCount.ToString).Text   'modified from charge_amt_before_decimal
                        If Not tDoc.AcroForm.Fields.Item("ChargesAmtCents" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesAmtCents" & iDxVal.ToString), PDFEdit).Text = dic("charge_cents" & CptCount.ToString).Text   'modified from charge_amt_after_decimal
                        If Not tDoc.AcroForm.Fields.Item("ChargesUnits" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesUnits" & iDxVal.ToString), PDFEdit).Text = dic("charge_units" & CptCount.ToString).Text

                        If Not tDoc.AcroForm.Fields.Item("EPSDTFamilyPlan" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("EPSDTFamilyPlan" & iDxVal.ToString), PDFEdit).Text = dic("epsdt_family_plan" & CptCount.ToString).Text

                        If Not tDoc.AcroForm.Fields.Item("CustomIdQualifierDescription" & iDxVal.ToString) Is Nothing Then

                            If dic("charge_qual_id" & CptCount.ToString).Text = "PXC" Then
                                oFormFieldProps = New globals.FormFieldProps
                                If dic.TryGetValue("charge_qual_id" & CptCount.ToString, oFormFieldProps) Then
                                    oFormFieldProps.Text = "ZZ"
                                    dic("charge_qual_id" & CptCount.ToString) = oFormFieldProps
                                End If
                            End If

                            CType(tDoc.AcroForm.Fields.Item("CustomIdQualifierDescription" & iDxVal.ToString), PDFEdit).Text = dic("charge_qual_id" & CptCount.ToString).Text
                        End If

                        If Not tDoc.AcroForm.Fields.Item("CustomIdQualifier" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("CustomIdQualifier" & iDxVal.ToString), PDFEdit).Text = dic("charge_qual" & CptCount.ToString).Text

                        If Not tDoc.AcroForm.Fields.Item("ChargesNPI" & iDxVal.ToString) Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesNPI" & iDxVal.ToString), PDFEdit).Text = dic("charge_npi" & CptCount.ToString).Text

                        ' Only lines with non-empty CPT text add to the total. Their dollar and
                        ' cent texts are joined with a decimal point and parsed, so "125" and "40"
                        ' add 125.40. The total covers this page's six slots only, because
                        ' ttl_charges is reset at the top of each pass. Dollar or cent text that
                        ' is not numeric makes Convert.ToDecimal throw and ends the run.
                        If Not dic("charge_cpt" & CptCount.ToString).Text Is Nothing And dic("charge_cpt" & CptCount.ToString).Text <> "" Then ttl_charges = ttl_charges + Convert.ToDecimal(dic("charge_dollars" & CptCount.ToString).Text & "." & dic("charge_cents" & CptCount.ToString).Text)  'include decimal to properly sum dollars and cents

                        iDxVal += 1
                        CptCount += 1
                    End While


                    If Not tDoc.AcroForm.Fields.Item("patient_id") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("patient_id"), PDFEdit).Text = dic("patient_acct_num").Text


                    '===========================================================================================
                    SplitDecimal(ttl_charges, ttl_charge_dollars, paid_dollars)

                    'update the total charge dollars on the form
                    oFormFieldProps = New globals.FormFieldProps
                    ' The whole-dollar total is right-aligned in six characters before it replaces
                    ' ttl_charge_dollars in dic. For example, 125 becomes three spaces followed by
                    ' 125. Longer values are kept unchanged.
                    If dic.TryGetValue("ttl_charge_dollars", oFormFieldProps) Then

                        Dim sChgDollar As String = ttl_charge_dollars.ToString()

                        'Add any needed padding
                        If sChgDollar.Length < 6 Then sChgDollar = sChgDollar.PadLeft(6, " "c)

                        oFormFieldProps.Text = sChgDollar
                        dic("ttl_charge_dollars") = oFormFieldProps
                    End If

                    If Not tDoc.AcroForm.Fields.Item("ChargesTotalAmt") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesTotalAmt"), PDFEdit).Text = dic("ttl_charge_dollars").Text
                    '===========================================================================================


                    '===========================================================================================
                    'after the SplitDecimal function calls, we can now have a full number (major) that has a trailing decimal place (minor)
                    oFormFieldProps = New globals.FormFieldProps
                    If dic.TryGetValue("ttl_charge_cents", oFormFieldProps) Then
                        Dim sChgCent As String

                        If CDbl(paid_dollars) = 0 Then
                            sChgCent = "00"
                        Else
                            ' Substring(2) drops the first two characters of the fraction's text,
                            ' so a fraction of 0.45 gives "45". A zero fraction is written
                            ' directly as "00", which keeps the two-character cents field filled.
                            sChgCent = paid_dollars.ToString.Substring(2)
                        End If

                        'Add any needed padding
                        If sChgCent.Length < 2 Then sChgCent = sChgCent.PadLeft(2, "0"c)

                        oFormFieldProps.Text = sChgCent
                        dic("ttl_charge_cents") = oFormFieldProps
                    End If

                    If Not tDoc.AcroForm.Fields.Item("ChargesTotalAmtCents") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesTotalAmtCents"), PDFEdit).Text = dic("ttl_charge_cents").Text
                    '===========================================================================================

                    '===========================================================================================
                    If dic("amt_paid_dollars").Text <> "" Then

                        ' The amount paid is reformatted only when its dollar text is not empty.
                        ' Dollars and cents are joined, converted to Decimal implicitly, split
                        ' again and written back. The dollars are right-aligned in five characters
                        ' and the cents are taken from the fraction in the same way as the total.
                        ' For example, "40" and "00" become three spaces plus 40, and "00".
                        Dim AmtPaidStr As String
                        Dim AmtPaidDecimal As Decimal = 0
                        Dim dAmtPaidDollars As Integer = 0
                        Dim dAmtPaidCents As Decimal = 0

                        AmtPaidStr = dic("amt_paid_dollars").Text & "." & dic("amt_paid_cents").Text
                        AmtPaidDecimal = AmtPaidStr

                        SplitDecimal(AmtPaidDecimal, dAmtPaidDollars, dAmtPaidCents)

                        'update the amount paid on the form
                        oFormFieldProps = New globals.FormFieldProps
                        If dic.TryGetValue("amt_paid_dollars", oFormFieldProps) Then
                            Dim sChgDollar As String = dAmtPaidDollars.ToString()

                            'Add any needed padding
                            If sChgDollar.Length < 5 Then sChgDollar = sChgDollar.PadLeft(5, " "c)

                            oFormFieldProps.Text = sChgDollar
                            dic("amt_paid_dollars") = oFormFieldProps
                        End If

                        oFormFieldProps = New globals.FormFieldProps
                        If dic.TryGetValue("amt_paid_cents", oFormFieldProps) Then

                            Dim sChgCent As String

                            If CDbl(dAmtPaidCents) = 0 Then
                                sChgCent = "00"
                            Else
                                sChgCent = dAmtPaidCents.ToString.Substring(2)
                            End If

                            'Add any needed padding
                            If sChgCent.Length < 2 Then sChgCent = sChgCent.PadLeft(2, "0"c)

                            oFormFieldProps.Text = sChgCent
                            dic("amt_paid_cents") = oFormFieldProps
                        End If

                    End If

                    ' These writes run even when the amount-paid block above was skipped, so an
                    ' empty dollar text goes to the PDF unchanged.
                    If Not tDoc.AcroForm.Fields.Item("ChargesAmtPaid") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesAmtPaid"), PDFEdit).Text = dic("amt_paid_dollars").Text
                    If Not tDoc.AcroForm.Fields.Item("ChargesAmtPaidCents") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("ChargesAmtPaidCents"), PDFEdit).Text = dic("amt_paid_cents").Text
                    '===========================================================================================


                    Dim sOfficeAddress = dic("office_address").Text & " " & dic("office_address2").Text

                    If sOfficeAddress <> "" Then

                        sOfficeAddress = sOfficeAddress.Replace("#", "")
                        sOfficeAddress = sOfficeAddress.Replace(".", "")
                        sOfficeAddress = sOfficeAddress.Replace(",", "")
                    End If

                    ' 03/09/2019
                    ' Update the default address lines to remove commas periods and number symbols
                    oFormFieldProps = New globals.FormFieldProps
                    If dic.TryGetValue("office_address", oFormFieldProps) Then
                        oFormFieldProps.Text = sOfficeAddress
                        dic("office_address") = oFormFieldProps
                    End If

                    If Not tDoc.AcroForm.Fields.Item("FacilityLocationName") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("FacilityLocationName"), PDFEdit).Text = dic("office_name").Text
                    If Not tDoc.AcroForm.Fields.Item("FacilityLocationAddress") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("FacilityLocationAddress"), PDFEdit).Text = dic("office_address").Text
                    If Not tDoc.AcroForm.Fields.Item("FacilityLocationCityStateZip") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("FacilityLocationCityStateZip"), PDFEdit).Text = dic("office_city_st").Text
                    If Not tDoc.AcroForm.Fields.Item("FacilityNPI") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("FacilityNPI"), PDFEdit).Text = dic("office_npi").Text
                    If Not tDoc.AcroForm.Fields.Item("OtherFacilityId") Is Nothing Then
                        ' The office qualifier is rewritten in dic, but the PDF field receives
                        ' office_other_id. The rewritten qualifier therefore appears only in the
                        ' text output built from dic.
                        If dic("office_id_qual").Text = "PXC" Then
                            oFormFieldProps = New globals.FormFieldProps
                            If dic.TryGetValue("office_id_qual", oFormFieldProps) Then
                                oFormFieldProps.Text = "ZZ"
                                dic("office_id_qual") = oFormFieldProps
                            End If
                        End If
                        CType(tDoc.AcroForm.Fields.Item("OtherFacilityId"), PDFEdit).Text = dic("office_other_id").Text
                    End If

                    If Not tDoc.AcroForm.Fields.Item("TaxIDNumber") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("TaxIDNumber"), PDFEdit).Text = dic("tax_id_number").Text

                    If Not tDoc.AcroForm.Fields.Item("tax_ssn") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("tax_ssn"), PDFEdit).Text = dic("tax_ssn").Text
                    If Not tDoc.AcroForm.Fields.Item("tax_ein") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("tax_ein"), PDFEdit).Text = dic("tax_ein").Text

                    '03/06/2012 - modified to work with hidden text seems nobody can remember what these fields are for, 
                    ' The hidden fields just provide a background for the actual output data...this hidden fields should not be used a data output holder!
                    If Not tDoc.AcroForm.Fields.Item("PhysicianSignature") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PhysicianSignature"), PDFEdit).Text = dic("physician_sig").Text
                    If Not tDoc.AcroForm.Fields.Item("PhysicianSignatureDate") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PhysicianSignatureDate"), PDFEdit).Text = dic("physician_sig_dt").Text
                    If Not tDoc.AcroForm.Fields.Item("PhysicianLicenseNo") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PhysicianLicenseNo"), PDFEdit).Text = dic("physician_license_no").Text

                    ' When the signature-on-file flag is "Y", the values written just above are
                    ' replaced. The signature field shows SIGNATURE ON FILE, the second signature
                    ' field gets the physician signature text, the license field gets the
                    ' signature date, and the date field is cleared.
                    If dic("box31_sig_on_file").Text = "Y" Then
                        If Not tDoc.AcroForm.Fields.Item("PhysicianSignature") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PhysicianSignature"), PDFEdit).Text = "SIGNATURE ON FILE"
                        If Not tDoc.AcroForm.Fields.Item("PhysicianSignature2") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PhysicianSignature2"), PDFEdit).Text = dic("physician_sig").Text
                        If Not tDoc.AcroForm.Fields.Item("PhysicianLicenseNo") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PhysicianLicenseNo"), PDFEdit).Text = dic("physician_sig_dt").Text
                        If Not tDoc.AcroForm.Fields.Item("PhysicianSignatureDate") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("PhysicianSignatureDate"), PDFEdit).Text = ""
                    End If

                    ' The provider phone is split into an area code and the remaining digits by
                    ' the two helper functions, in the same way as the patient and insured phones
                    ' above.
                    If Not tDoc.AcroForm.Fields.Item("BillingProviderPhoneAreaCode") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("BillingProviderPhoneAreaCode"), PDFEdit).Text = ReturnPhoneAreaCode(dic("provider_phone").Text)
                    If Not tDoc.AcroForm.Fields.Item("BillingProviderPhone") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("BillingProviderPhone"), PDFEdit).Text = ReturnPhoneNumberNoAreaCode(dic("provider_phone").Text)

                    If Not tDoc.AcroForm.Fields.Item("provider_name") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("provider_name"), PDFEdit).Text = dic("provider_name").Text

                    Dim sProviderAddress = dic("provider_address").Text & " " & dic("provider_address2").Text

                    If sProviderAddress <> "" Then

                        sProviderAddress = sProviderAddress.Replace("#", "")
                        sProviderAddress = sProviderAddress.Replace(".", "")
                        sProviderAddress = sProviderAddress.Replace(",", "")
                    End If

                    ' 03/09/2019
                    ' Update the default address lines to remove commas periods and number symbols
                    oFormFieldProps = New globals.FormFieldProps
                    If dic.TryGetValue("provider_address", oFormFieldProps) Then
                        oFormFieldProps.Text = sProviderAddress
                        dic("provider_address") = oFormFieldProps
                    End If

                    If Not tDoc.AcroForm.Fields.Item("BillingProviderName") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("BillingProviderName"), PDFEdit).Text = dic("provider_name").Text
                    If Not tDoc.AcroForm.Fields.Item("BillingProviderAddress") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("BillingProviderAddress"), PDFEdit).Text = dic("provider_address").Text
                    If Not tDoc.AcroForm.Fields.Item("BillingProviderCityStateZip") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("BillingProviderCityStateZip"), PDFEdit).Text = dic("prov_city_st").Text
                    If Not tDoc.AcroForm.Fields.Item("provider_other_id") Is Nothing Then
                        If dic("provider_id_qual").Text = "PXC" Then
                            oFormFieldProps = New globals.FormFieldProps
                            If dic.TryGetValue("provider_id_qual", oFormFieldProps) Then
                                oFormFieldProps.Text = "ZZ"
                                dic("provider_id_qual") = oFormFieldProps
                            End If
                        End If
                        CType(tDoc.AcroForm.Fields.Item("provider_other_id"), PDFEdit).Text = dic("provider_other_id").Text
                    End If
                    If Not tDoc.AcroForm.Fields.Item("provider_npi") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("provider_npi"), PDFEdit).Text = dic("provider_npi").Text

                    If Not tDoc.AcroForm.Fields.Item("InsuranceCompanyName") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsuranceCompanyName"), PDFEdit).Text = dic("insurance_name2").Text

                    ' The insurance address lines are cleaned one at a time rather than joined,
                    ' because each has its own PDF field. Address 2 is cleaned and written back
                    ' only when it is not empty, and the remove_addr2_blank logic below relies on
                    ' that emptiness to detect a blank second line.
                    Dim sInsAddress1 = dic("insurance_address1").Text
                    If sInsAddress1 <> "" Then

                        sInsAddress1 = sInsAddress1.Replace("#", "")
                        sInsAddress1 = sInsAddress1.Replace(".", "")
                        sInsAddress1 = sInsAddress1.Replace(",", "")
                    End If

                    ' 03/09/2019
                    ' Update the default address lines to remove commas periods and number symbols
                    oFormFieldProps = New globals.FormFieldProps
                    If dic.TryGetValue("insurance_address1", oFormFieldProps) Then
                        oFormFieldProps.Text = sInsAddress1
                        dic("insurance_address1") = oFormFieldProps
                    End If

                    If Not tDoc.AcroForm.Fields.Item("InsCompanyAddress1") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsCompanyAddress1"), PDFEdit).Text = dic("insurance_address1").Text

                    Dim sInsAddress2 = dic("insurance_address2").Text

                    Dim bRemoveAddrLine2 As Boolean = False
                    If dic("remove_addr2_blank").Text = "Y" Then
                        bRemoveAddrLine2 = True
                    End If

                    If sInsAddress2 <> "" Then

                        sInsAddress2 = sInsAddress2.Replace("#", "")
                        sInsAddress2 = sInsAddress2.Replace(".", "")
                        sInsAddress2 = sInsAddress2.Replace(",", "")

                        ' 03/09/2019
                        ' Update the default address lines to remove commas periods and number symbols
                        oFormFieldProps = New globals.FormFieldProps
                        If dic.TryGetValue("insurance_address2", oFormFieldProps) Then
                            oFormFieldProps.Text = sInsAddress2
                            dic("insurance_address2") = oFormFieldProps
                        End If
                    End If

                    If Not tDoc.AcroForm.Fields.Item("InsCompanyAddress2") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsCompanyAddress2"), PDFEdit).Text = dic("insurance_address2").Text

                    'generic catch all for anything posted to the insurance_address2 field should ONLY appear at the top of the form only on page 1 (CurrClaimPageCount)

                    If Not tDoc.AcroForm.Fields.Item("InsCompanyCityStateZip") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsCompanyCityStateZip"), PDFEdit).Text = dic("insurance_city_st").Text

                    ' With remove_addr2_blank set, the PDF moves city/state/zip onto the second
                    ' address line only when address2 is empty. dic is rewritten in that case too:
                    ' insurance_address2 becomes the city line and insurance_city_st becomes
                    ' empty. Later pages of the same claim read those rewritten values, as does
                    ' the text output. From page 2 on, the PDF therefore shows the city line in
                    ' the address2 field, cleaned like an address, with a blank city field. The
                    ' page-1 test keeps the swap from running a second time.
                    If bRemoveAddrLine2 Then
                        'if we are on page 1 of the form then we need to follow their logic. if we are on page 2 (or page 3, or 4, etc.) then we should print city_st on insurance_address on page 1 and leave all other fields empty on page 2+
                        If CurrClaimPageCount = 1 Then
                            If sInsAddress2 = "" Then
                                If Not tDoc.AcroForm.Fields.Item("InsCompanyAddress2") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsCompanyAddress2"), PDFEdit).Text = dic("insurance_city_st").Text 'If remove_addr2_blank flag had Y then add insurance_city_st to addr2
                                If Not tDoc.AcroForm.Fields.Item("InsCompanyCityStateZip") Is Nothing Then CType(tDoc.AcroForm.Fields.Item("InsCompanyCityStateZip"), PDFEdit).Text = ""
                            End If

                            oFormFieldProps = New globals.FormFieldProps
                            If sInsAddress2 = "" AndAlso dic.TryGetValue("insurance_address2", oFormFieldProps) Then
                                oFormFieldProps.Text = dic("insurance_city_st").Text 'If remove_addr2_blank flag had Y then add insurance_city_st to addr2 and clear city_st line
                                dic("insurance_address2") = oFormFieldProps
                            End If

                            oFormFieldProps = New globals.FormFieldProps
                            If sInsAddress2 = "" AndAlso dic.TryGetValue("insurance_city_st", oFormFieldProps) Then
                                oFormFieldProps.Text = ""
                                dic("insurance_city_st") = oFormFieldProps
                            End If
                        End If
                    End If

                    ' Flattening turns the filled fields into fixed page content. Save must finish
                    ' writing filledTempFileName before sourceDoc appends that file, because the
                    ' next pass overwrites the same file.
                    tDoc.AcroForm.FlattenFormFields = True
                    tDoc.Save()

                    sourceDoc.LoadPdf(filledTempFileName)            'Append filled PDF page to the source document

                    '============================================================================
                    Dim fd As New FormData
                    Dim StringData As String = ""
                    Dim RawData As String = ""
                    ' The text versions are built from a new dictionary holding the same entries.
                    ' The replacements that HandleChangesSaveToDisk assigns back by key therefore
                    ' go into modDic and do not replace the slots in dic that later pages read.
                    Dim modDic As Dictionary(Of String, globals.FormFieldProps) = New Dictionary(Of String, globals.FormFieldProps)(dic)

                    'Do adjustments here
                    HandleChangesSaveToDisk(modDic)
                    ' Both text versions come from the same adjusted fields and the same page
                    ' number. One is trimmed for printing, and the raw one keeps the full grid for
                    ' the text-file export.
                    StringData = FormatPrinterFormData(modDic, CurrClaimPageCount)
                    RawData = FormatPrinterFormData(modDic, CurrClaimPageCount, True)

                    modDic.Clear()
                    modDic = Nothing

                    fd.RawStringData = RawData
                    fd.FormattedStringData = StringData

                    Me._aFormmatedPrintData.Add(fd)
                    '============================================================================

                    If CptCount <= MAX_TOTAL_CHARGES Then
                        ' After the loop, CptCount points to the first charge not yet placed, for
                        ' example 7 after a full first page. Another page is started only when
                        ' that charge has CPT text. CptCount is not reset, so the next page
                        ' continues at that charge. Reaching 49 ends the claim.
                        If Not dic("charge_cpt" & CptCount.ToString).Text Is Nothing And dic("charge_cpt" & CptCount.ToString).Text <> "" Then
                            bPrevCptFilled = True
                        End If
                    End If

                    If bPrevCptFilled = False Then
                        Exit Do
                    Else
                        CurrClaimPageCount += 1
                        Continue Do
                    End If
                Loop

            Next

            ' The preview file is written once, after every claim has been processed. If any claim
            ' throws, this Save is skipped.
            sourceDoc.Save()
        Catch ex As Exception
            ' The first message is a fixed notice and the second shows the full exception text,
            ' including its stack trace.
            MessageBox.Show("A problem has occurred when trying to create the CMS 1500 form(s). Please contact Melralin Solutions for this issue. Error 755")
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Numbers longer than seven characters give their first three characters as the area code;
    ''' shorter or seven-character input is returned whole. For example, "1234567890" gives "123".
    ''' The Trim calls with an empty character array remove surrounding white space, and empty input
    ''' gives an empty string.
    ''' </summary>
    Public Function ReturnPhoneAreaCode(ByVal phoneNum As String) As String
        If phoneNum <> "" Then
            Dim phone As String = ""
            phone = If(phoneNum.Length > 7, phoneNum.Substring(0, 3), phoneNum)

            phone = phone.TrimStart(New Char() {}).TrimEnd(New Char() {}) 'remove leading and trailing spaces from phone
            Return phone
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The counterpart of ReturnPhoneAreaCode. For input longer than seven characters it drops the
    ''' first three, so "1234567890" gives "4567890". Input of seven characters or fewer is returned
    ''' whole, and white space at either end is trimmed.
    ''' </summary>
    Public Function ReturnPhoneNumberNoAreaCode(ByVal phoneNum As String) As String
        If phoneNum <> "" Then
            Dim phone As String = ""
            phone = If(phoneNum.Length > 7, phoneNum.Substring(3), phoneNum)

            phone = phone.TrimStart(New Char() {}).TrimEnd(New Char() {}) 'remove leading and trailing spaces from phone
            Return phone
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Records which screen opened the preview, which pbPrint_Click later checks to pick a default
    ''' action without asking. It then loads the combined preview PDF. Load errors are shown only
    ''' when the debug level is not zero; otherwise the form still opens.
    ''' </summary>
    Public Overloads Sub Show(ByVal value As globals.CalledFrom)
        _WhoCalledMe = value
        Try
            viewer.Clear()
            viewer.Load(tempFileName)
            MyBase.Show()
        Catch ex As Exception
            If gSystemDebugLevel <> 0 Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Places each field's text into a 67-row by 86-column character grid at the position stored in
    ''' its FormFieldProps, then joins the rows into upper-case lines. The formatted version drops
    ''' rows 0 to 3 and 64 to 66, leaving 60 lines, and GetRowDataString trims columns in the same
    ''' way. The raw version keeps every row and column.
    ''' </summary>
    Private Function FormatPrinterFormData(ByRef aFormFields As Dictionary(Of String, globals.FormFieldProps), Optional ByVal PageCount As Integer = 1, Optional ByVal GenerateRawData As Boolean = False) As String
        Dim grdRowcount As Integer = 67
        Dim grdColCount As Integer = 86

        'create array 
        Dim sDataArray(grdRowcount - 1, grdColCount - 1) As String
        Dim sDataString As String = ""

        Dim FormField As New globals.FormFieldProps

        'Clear data
        For row As Integer = 0 To sDataArray.GetUpperBound(0)
            For col As Integer = 0 To sDataArray.GetUpperBound(1)
                sDataArray(row, col) = " "
            Next
        Next

        'add field values here
        Try
            ' Any exception while fields are being placed, such as a position outside the grid, is
            ' caught by the empty Catch. Every field not yet placed is then skipped, and the page
            ' is returned with whatever was written before the error.
            If Not TestMode Then

                'loop through structure data
                For Each FormField In aFormFields.Values
                    ' A field with Page 0 is printed on every page of the claim. Any other value
                    ' limits the field to that page, so a field with Page 2 appears only in the
                    ' second page's text.
                    If (FormField.Page <> 0) And (FormField.Page <> PageCount) Then
                        'Skip data not on this page
                    Else
                        InsertDataString(sDataArray, FormField.Text, FormField.StartRowPos, FormField.MaxRows, FormField.StartColPos, FormField.MaxCols)
                    End If

                Next

            End If
        Catch ex As Exception

        End Try

        'Add test data to grid
        'insert an x in each segment on the grid
        If TestMode Then
            ' The test pattern fills rows 0, 2, 4 and so on across all 86 columns. In the
            ' formatted output the first row shown is row 4, so the printed sheet starts with a
            ' line of x characters and alternates with blank lines.
            Dim r As Integer
            Dim c As Integer
            For r = 0 To sDataArray.GetUpperBound(0) Step 2
                For c = 0 To sDataArray.GetUpperBound(1)
                    sDataArray(r, c) = "x"
                Next
            Next
        End If

        Dim TempDataString As String = ""

        'Another Loop to populate rows
        Dim i As Integer = 0
        ' The row limits give 60 formatted lines, rows 4 to 63, because rows 0 to 3 and every row
        ' above 63 are skipped. That count matches the 60 lines PrintPage draws for each form.
        For i = 0 To grdRowcount - 1
            If Not GenerateRawData Then
                If (i <= 3) Or (i > grdRowcount - 4) Then Continue For
            End If

            sDataString = sDataString & GetRowDataString(sDataArray, i, GenerateRawData).ToUpper & vbNewLine
        Next

        Return sDataString

    End Function

    ''' <summary>
    ''' Writes a value one character at a time, starting at the row and column given. When more than
    ''' MaxNumOfCols characters past the start column have been written, it wraps to the start
    ''' column of the next row. It wraps only while the current row index is below MaxNumOfRows, and
    ''' otherwise drops the rest of the value. Trailing spaces are trimmed first.
    ''' </summary>
    Private Sub InsertDataString(ByRef sData(,) As String, ByVal value As String, ByVal RowPos As Integer, ByVal MaxNumOfRows As Integer, ByVal ColPos As Integer, ByVal MaxNumOfCols As Integer)
        Dim ValStr As String = ""
        Dim RowIter As Integer
        Dim ColIter As Integer

        'added to omit.trimend at beginning of loop to omit the last char on the last element of the current line of data. If removed you will be overwriting the data added at the beginning of the loop.
        Dim GivenString() As Char 'Changed to array for .trimend method that follows in the for loop
        Dim Counter As Integer

        'If No Data Then Exit Sub
        If value = "" Then Exit Sub
        ' Empty text and a start row of 0 both mean the field is not printed. Row 0 also falls in
        ' the margin rows that the formatted output drops.
        If RowPos = 0 Then Exit Sub
        RowIter = RowPos
        ColIter = ColPos
        GivenString = value.TrimEnd.ToCharArray  '.TrimEnd omits the last char on the last element of the current line of data and .toChrArray converts the original string data to an array to use with the for loop. If removed you will be overwriting the data added at the beginning of the loop.
        For Counter = 0 To GivenString.Length - 1
            Dim c As Char = GivenString(Counter)
            ' For example, with ColPos 10 and MaxNumOfCols 5, the characters fill columns 10 to
            ' 15. The seventh character wraps back to column 10 on the next row, or ends the write
            ' if RowIter has already reached MaxNumOfRows.
            If (ColIter - ColPos) > MaxNumOfCols Then
                ColIter = ColPos
                If RowIter < MaxNumOfRows Then
                    RowIter += 1
                Else
                    Exit Sub
                End If
            End If
            sData(RowIter, ColIter) = c
            ColIter += 1
        Next
    End Sub

    ''' <summary>
    ''' colcount is the upper bound, 85. In formatted mode the columns 0 to 3 and 83 to 85 are
    ''' skipped, leaving 79 characters per line, while raw mode joins all 86 cells.
    ''' </summary>
    Private Function GetRowDataString(ByRef sData(,) As String, ByVal RowCount As Integer, ByVal GenerateRawData As Boolean) As String
        Dim i As Integer
        Dim colcount As Integer
        Dim RowString As String = ""

        colcount = sData.GetUpperBound(1)
        For i = 0 To colcount
            If Not GenerateRawData Then
                If (i <= 3) Or (i > colcount - 3) Then Continue For
            End If
            RowString = RowString & sData(RowCount, i)
        Next
        Return RowString
    End Function

    ''' <summary>
    ''' Joins the pages into one string and sends it to one of three outputs. A PDF export goes
    ''' through makePDF, a text export writes the raw grids to a file, and otherwise a print dialog
    ''' leads to PrintPage. Text export uses RawStringData, while printing and PDF export use
    ''' FormattedStringData.
    ''' </summary>
    Public Sub PrintData(ByVal aDataString As ArrayList)

        ' add page breaks between the forms
        Dim iCount As Integer
        Dim sDataString As String = ""

        For Each item As FormData In aDataString
            Dim sItemString As String = item.FormattedStringData
            If GenerateTxtFile Then sItemString = item.RawStringData

            ' Pages after the first are preceded by a line break, a form-feed character and
            ' another line break. Since each page already ends with a line break, this produces an
            ' empty line followed by a line holding only the form feed, which both PrintPage and
            ' makePDF use as the page boundary.
            If iCount = 0 Then
            Else
                'show next page on a new line here, send page break PLUS a new line
                sDataString += vbNewLine & Chr(12) & vbNewLine
            End If

            sDataString += sItemString
            iCount += 1
        Next

        Dim firstPage As Integer
        Dim lastPage As Integer

        ' Each FormData is one sheet, so the default range runs from 1 to the number of pages.
        ' With an empty list both bounds stay at 0.
        If aDataString.Count > 0 Then
            firstPage = 1
            lastPage = aDataString.Count
        End If

        'print using output device
        Dim sOutputFileName As String
        Dim exportPath As String = gCMS1500ExportPath

        If GeneratePDFFile Then

            Try

                ' The export name is file_cms1500_ followed by the month, day, year, hour, minute
                ' and second joined by underscores, placed under gCMS1500ExportPath. Two exports
                ' within the same second use the same name.
                sOutputFileName = exportPath & "\\file_cms1500_" & _
                               Date.Today.Month.ToString & "_" & Date.Today.Day.ToString & "_" & Date.Today.Year.ToString & "_" & _
                               TimeOfDay.Hour.ToString & "_" & TimeOfDay.Minute.ToString & "_" & TimeOfDay.Second.ToString & ".pdf"

                makePDF(sDataString, sOutputFileName)
                GeneratePDFFile = False 'To reset the value if it was set to yes from the previevr we should reset it for the next time.
                MessageBox.Show("File saved successfully!")

            Catch ex As Exception
                GeneratePDFFile = False
                MessageBox.Show("The PDF file could not be saved: " & ex.Message)
            End Try
        Else
            ' The combined text is encoded as UTF-8 into one memory stream. The text-file branch
            ' copies that stream to disk, and the print branch reads it line by line.
            Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes(sDataString)

            Dim fstream As MemoryStream = New MemoryStream(buffer)

            If GenerateTxtFile Then
                Try
                    sOutputFileName = exportPath & "\\file_cms1500_" & _
                    Date.Today.Month.ToString & "_" & Date.Today.Day.ToString & "_" & Date.Today.Year.ToString & "_" & _
                    TimeOfDay.Hour.ToString & "_" & TimeOfDay.Minute.ToString & "_" & TimeOfDay.Second.ToString & ".txt"

                    Dim kfstream As New FileStream(sOutputFileName, FileMode.Create, FileAccess.Write)

                    fstream.WriteTo(kfstream)
                    kfstream.Close()
                    fstream.Close()

                    GenerateTxtFile = False 'To reset the value if it was set to yes from the previevr we should reset it for the next time.
                    MessageBox.Show("File saved successfully!")
                Catch ex As Exception
                    GenerateTxtFile = False
                    MessageBox.Show("The text file could not be saved: " & ex.Message)
                End Try
            Else
                fstream.Position = 0
                fileToPrint = New StreamReader(fstream, System.Text.Encoding.UTF8)
                ' A monospaced font keeps every grid character in a fixed column, so field
                ' positions line up with the preprinted boxes. The size comes from grid_forms.
                printFont = New Font("Courier New", CType(_FontSize, Single))

                Dim pdoc As New System.Drawing.Printing.PrintDocument
                AddHandler pdoc.PrintPage, AddressOf Me.printDocument1_PrintPage

                ' The stored margins are rounded to whole hundredths of an inch by CInt. PrintPage
                ' reads them back through e.MarginBounds.
                pdoc.DefaultPageSettings.Margins.Left = CInt(_LeftMargin)
                pdoc.DefaultPageSettings.Margins.Top = CInt(_TopMargin)
                pdoc.DefaultPageSettings.Margins.Bottom = CInt(_BottomMargin)
                pdoc.DefaultPageSettings.Margins.Right = CInt(_RightMargin)

                Dim dlg As New PrintDialog
                dlg.Document = pdoc
                dlg.PrinterSettings = pdoc.PrinterSettings
                dlg.PrinterSettings.DefaultPageSettings.PrinterSettings = pdoc.DefaultPageSettings.PrinterSettings
                dlg.PrinterSettings.DefaultPageSettings.Margins = pdoc.DefaultPageSettings.Margins

                'Added 5/1/2010
                dlg.AllowSomePages = True
                ' Presetting the range to cover every page lets the user narrow it in the dialog;
                ' the dialog's choice is applied after it closes.
                dlg.PrinterSettings.FromPage = firstPage
                dlg.PrinterSettings.ToPage = lastPage

                If dlg.ShowDialog = DialogResult.OK Then
                    pdoc.PrinterSettings = dlg.PrinterSettings

                    If pdoc.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages Then
                        Dim sRangeString As String = ""
                        ' For a chosen page range, only those pages are rejoined with the same
                        ' form-feed separator and the reader is replaced. The range is clamped to
                        ' the pages that exist: with three pages, a request for pages 2 to 5
                        ' prints pages 2 and 3.
                        For p As Integer = Math.Max(pdoc.PrinterSettings.FromPage, 1) To Math.Min(pdoc.PrinterSettings.ToPage, aDataString.Count)
                            If sRangeString <> "" Then sRangeString += vbNewLine & Chr(12) & vbNewLine
                            sRangeString += CType(aDataString(p - 1), FormData).FormattedStringData
                        Next
                        fileToPrint.Close()
                        fileToPrint = New StreamReader(New MemoryStream(System.Text.Encoding.UTF8.GetBytes(sRangeString)), System.Text.Encoding.UTF8)
                    End If

                    If gSystemDebugLevel <> 0 Then
                        Dim pset As System.Drawing.Printing.PrinterSettings = pdoc.PrinterSettings
                        LogErrorToFile("==============================================================")
                        LogErrorToFile("Printer Name:" & pset.PrinterName.ToString & "...")
                        LogErrorToFile("Maximum Page:" & pset.MaximumPage.ToString & "...")
                        LogErrorToFile("Minimum Page:" & pset.MinimumPage.ToString & "...")
                        LogErrorToFile("==============================================================")
                        LogErrorToFile("Beginning Print Method")
                    End If


                    ' Print raises printDocument1_PrintPage repeatedly, once per sheet, until a
                    ' handler call leaves HasMorePages false.
                    pdoc.Print()
                    If gSystemDebugLevel <> 0 Then LogErrorToFile("Exited Print Method")
                End If

                ' The handler is detached and the reader and stream are closed whether or not the
                ' dialog was confirmed, so each PrintData call starts with a fresh reader.
                RemoveHandler pdoc.PrintPage, AddressOf Me.printDocument1_PrintPage
                fileToPrint.Close()
                fstream.Close()


            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws lines from fileToPrint until it reaches _LinesPerPage lines, a form-feed line or the
    ''' end of the text. Only a form-feed line sets HasMorePages, so reaching the end of the text or
    ''' the line limit ends the print job after this sheet.
    ''' </summary>
    Private Sub printDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim yPos As Single = 0
        Dim xPos As Single = 0
        Dim count As Integer = 0
        Dim i As Integer = 0
        Dim leftMargin As Single = e.MarginBounds.Left
        Dim topMargin As Single = e.MarginBounds.Top
        Dim line As String = Nothing
        ' This value is used only in the debug log. The number of lines actually drawn is
        ' controlled by _LinesPerPage, and their spacing by _OffsetY.
        Dim linesPerPage As Single = e.MarginBounds.Height / printFont.GetHeight(e.Graphics)
        Dim maxLines As Single = _LinesPerPage
        Dim offsetY As Single = _OffsetY
        Dim offsetX As Single = _OffsetX
        Dim bStartNewPage As Boolean

        If gSystemDebugLevel <> 0 Then LogErrorToFile("Starting loop to read line by line...")
        If gSystemDebugLevel <> 0 Then LogErrorToFile("Left Margin: " & leftMargin.ToString & "...")
        If gSystemDebugLevel <> 0 Then LogErrorToFile("Top Margin: " & topMargin.ToString & "...")
        If gSystemDebugLevel <> 0 Then LogErrorToFile("Page Height: " & e.MarginBounds.Height.ToString & "...")
        If gSystemDebugLevel <> 0 Then LogErrorToFile("Font Height: " & printFont.GetHeight(e.Graphics).ToString & "...")
        If gSystemDebugLevel <> 0 Then LogErrorToFile("Lines Per Page: " & linesPerPage.ToString & "...")

        ' count is a local, so every call starts drawing at the top margin. Lines the reader has
        ' already consumed are not read again.
        While count < maxLines
            bStartNewPage = False

            line = fileToPrint.ReadLine()
            If gSystemDebugLevel <> 0 Then LogErrorToFile("Line count: " & count.ToString & "...")
            If line Is Nothing Then
                If gSystemDebugLevel <> 0 Then LogErrorToFile("Line Text: Nothing")
                If gSystemDebugLevel <> 0 Then LogErrorToFile("...Exiting LineRead Loop")
                Exit While
            End If

            ' The first line read after a page break skips the form-feed check. This clears the
            ' flag left by the previous call so that the check applies again from the second line
            ' on.
            If bNewPage Then
                bNewPage = False
                bStartNewPage = True

            End If

            If bStartNewPage = False Then
                ' The form feed makes this call end its sheet and request another one. The
                ' form-feed line itself is never drawn.
                If line.Contains(Chr(12)) Then

                    If gSystemDebugLevel <> 0 Then
                        LogErrorToFile("==================================")
                        LogErrorToFile("e.HasMorePages = True")
                        LogErrorToFile("Exiting to start new page")
                        LogErrorToFile("==================================")
                    End If

                    e.HasMorePages = True
                    bNewPage = True
                    count = 0

                    If gSystemDebugLevel <> 0 Then
                        LogErrorToFile("==================================")
                        LogErrorToFile("Returning out of method")
                        LogErrorToFile("==================================")
                    End If

                    Exit Sub

                End If
            End If

            If gSystemDebugLevel <> 0 Then
                LogErrorToFile("==================================")
                LogErrorToFile("Setting Margins for line")
                LogErrorToFile("------------------------")
            End If

            ' Line positions come from the fixed step stored in grid_forms, not from the font
            ' height. With a top margin of 100 and a step of 17.5, the third line, count 2, is
            ' drawn at y 135.
            yPos = topMargin + ((count) * offsetY)
            xPos = leftMargin + offsetX

            If gSystemDebugLevel <> 0 Then
                LogErrorToFile("yPos: " & yPos.ToString)
                LogErrorToFile("xPos: " & xPos.ToString)
                LogErrorToFile("Attempting to print line...")
                LogErrorToFile("Line Text: " & line)
            End If

            'printed 60 lines no matter what. This gets rid of any extra lines that printed so the second form prints one full line under the last one
            If count <= 59 Then
                ' Each page contributes 60 lines, counts 0 to 59, which are drawn. The empty line
                ' that the page separator adds arrives at count 60 and is read but not drawn, so
                ' the form-feed line that follows is what ends the sheet.
                e.Graphics.DrawString(line, printFont, System.Drawing.Brushes.Black, xPos, yPos, New StringFormat)
            End If

            If gSystemDebugLevel <> 0 Then
                LogErrorToFile("Finish printing line...")
                LogErrorToFile("==================================")
            End If
            count += 1
        End While

    End Sub

    ''' <summary>
    ''' For the scheduler's patient screen, a default action string from the settings jumps straight
    ''' to the matching branch through its label, with no dialog. Any other caller, or a setting
    ''' that matches none of the four strings, gets the options dialog. Its Tag picks the action,
    ''' and a dialog closed without a choice leaves Tag as Nothing and does nothing.
    ''' </summary>
    Private Sub pbPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbPrint.Click
        If _WhoCalledMe = globals.CalledFrom.SchedulerPatientForm Then
            If gDefaultPrintReceiptCMS1500Action = "Print Data With Embedded Form" Then GoTo printWithEmbeddedForm
            If gDefaultPrintReceiptCMS1500Action = "Print Data on to CMS 1500 / HCFA Form" Then GoTo printDataOntoForm
            If gDefaultPrintReceiptCMS1500Action = "Save Data to Disk (as text file)" Then GoTo saveToDiskTextFile
            If gDefaultPrintReceiptCMS1500Action = "Save Data to Disk (as PDF file)" Then GoTo saveToDiskPDFFile
        End If

        Dim selectedOption As CMS1500Options = New CMS1500Options()
        selectedOption.StartPosition = FormStartPosition.CenterScreen
        selectedOption.ShowDialog()

        If Not selectedOption.Tag Is Nothing Then

            If selectedOption.Tag = CMS1500Options.Action.PrintScreen Then

printWithEmbeddedForm:
                Dim done As Boolean = True
                ' This branch prints the flattened preview PDF through the viewer rather than the
                ' character-grid text.
                viewer.printWithDialog(False)


            ElseIf selectedOption.Tag = CMS1500Options.Action.PrintData Then
printDataOntoForm:
                Dim done As Boolean = True
                PrintData(_aFormmatedPrintData)

            ElseIf selectedOption.Tag = CMS1500Options.Action.SaveToDisk Then
saveToDiskTextFile:
                If ExportPathExists() = False Then Exit Sub
                Dim done As Boolean = True
                GenerateTxtFile = True
                PrintData(_aFormmatedPrintData)

            ElseIf selectedOption.Tag = CMS1500Options.Action.SavePDFToDisk Then
                Dim done As Boolean = True
                ' This branch copies the preview PDF to a file the user chooses, so it needs no
                ' export path; the two export branches check the path first.
                SavePDF()
            ElseIf selectedOption.Tag = CMS1500Options.Action.SaveToDiskAsPDF Then
saveToDiskPDFFile:
                If ExportPathExists() = False Then Exit Sub
                Dim done As Boolean = True
                GeneratePDFFile = True
                PrintData(_aFormmatedPrintData)

            End If
        End If

    End Sub

    ''' <summary>
    ''' The viewer is cleared before the deletes so the preview file is no longer loaded when it is
    ''' removed. Any delete error is ignored and the form still closes.
    ''' </summary>
    Private Sub FormDataGenerator_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        viewer.Clear()
        Try

            File.Delete(filledTempFileName)
            File.Delete(tempFileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Save the file displayed on the previewer to Pdf
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SavePDF()
        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Filter = "Pdf Files (*.pdf)|*.pdf"

        saveFileDialog1.FilterIndex = 2
        saveFileDialog1.RestoreDirectory = True

        If saveFileDialog1.ShowDialog() = DialogResult.OK Then

            Try
                If File.Exists(tempFileName) Then
                    ' OverwritePrompt is passed as the overwrite flag. Copy errors are shown in a
                    ' message, and nothing happens if the preview file is missing.
                    Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(tempFileName, saveFileDialog1.FileName, saveFileDialog1.OverwritePrompt)
                End If

            Catch exp As Exception
                MessageBox.Show("The PDF file could not be saved: " & exp.Message)
            End Try
        End If
    End Sub
    
    ''' <summary>
    ''' Adjusts the copied dictionary for the text output only. Insured and other-insured entries
    ''' are replaced by the values in the alt_values entry's AltValues, with the Medicare rule
    ''' applied first. If alt_values is missing, a new AltValues supplies the values.
    ''' </summary>
    Private Sub HandleChangesSaveToDisk(ByRef aFormFields As Dictionary(Of String, globals.FormFieldProps))
        Dim oFormFieldProps As New globals.FormFieldProps
        Dim oFormFieldPropsTemp As New globals.FormFieldProps
        Dim sAltValues As New globals.AltValues

        If aFormFields.TryGetValue("alt_values", oFormFieldPropsTemp) Then
            sAltValues = oFormFieldPropsTemp.AltValues
        End If

        'if ins type = medicare then if box11d is == no then blank field as well as group number is none blank all fields
        If aFormFields("medicare").Text = "X" Then
            ' For a Medicare claim, every insured, other-insured and second-plan value is blanked
            ' and the group number is set to NONE. The insured policy number is not changed here.
            sAltValues.InsuredName = ""
            sAltValues.InsuredBirthDay = ""
            sAltValues.InsuredBirthMonth = ""
            sAltValues.InsuredBirthYear = ""
            sAltValues.InsuredSexFemale = ""
            sAltValues.InsuredSexMale = ""
            sAltValues.OtherInsurancePlanName = ""
            sAltValues.InsuredGroupNumber = "NONE"
            sAltValues.OtherInsuredName = ""
            sAltValues.OtherInsurancePlanName = ""
            sAltValues.OtherInsuredPolicyNumber = ""
            sAltValues.SecondInsurancePlanNo = ""
            sAltValues.SecondInsurancePlanYes = ""

            sAltValues.InsurancePlanName = ""
            sAltValues.InsuredAddress1 = ""
            sAltValues.InsuredAddress2 = ""
            sAltValues.InsuredCity = ""
            sAltValues.InsuredState = ""
            sAltValues.InsuredZipCode = ""
            sAltValues.InsuredPhone = ""

        End If ' End of Insurance Medicare Insured Logic


        ' Each entry that exists is overwritten with its alt value whether or not the Medicare
        ' rule ran. It is stored back under its own Name property, which therefore has to equal
        ' the dictionary key.
        If aFormFields.TryGetValue("insured_name", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredName
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_address", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredAddress1
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If


        If aFormFields.TryGetValue("insured_address2", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredAddress2
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_city", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredCity
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_state", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredState
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_zip", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredZipCode
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_phone", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredPhone
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insur_policy_no", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredPolicyNumber
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_group_no", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredGroupNumber
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_birth_mm", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredBirthMonth
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_birth_dd", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredBirthDay
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_birth_yy", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredBirthYear
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_sex_female", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredSexFemale
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insured_sex_male", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsuredSexMale
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("insur_plan_name", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.InsurancePlanName
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("other_health_plan_y", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.SecondInsurancePlanYes
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("other_health_plan_n", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.SecondInsurancePlanNo
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("other_ins_name", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.OtherInsuredName
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("other_ins_grp_policy", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.OtherInsuredPolicyNumber
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If

        If aFormFields.TryGetValue("other_ins_plan_name", oFormFieldProps) Then
            oFormFieldProps.Text = sAltValues.OtherInsurancePlanName
            aFormFields(oFormFieldProps.Name) = oFormFieldProps
        End If
    End Sub

    ''' <summary>
    ''' Draws the joined page text onto a new PDF with the same line-grid layout as printing. It
    ''' uses the PDF margins, line step and font size from grid_forms, and a form-feed line starts a
    ''' new page.
    ''' </summary>
    Private Sub makePDF(ByVal dataStr As String, ByVal PathAndFileName As String)

        Dim pdfDoc As C1PdfDocument = New C1PdfDocument()

        Dim yPos As Single = 0
        Dim xPos As Single = 0
        Dim count As Integer = 0
        Dim i As Integer = 0
        Dim offsetX As String = _PdfOffsetX
        Dim offsetY As Single = _PdfOffsetY
        Dim topMargin As Single = _PdfTopMargin
        Dim leftMargin As Single = _PdfLeftMargin
        Dim fontSize As Single = _PdfFontSize
        Dim line As String = ""
        Dim customFont As Font = New Font("Courier New", fontSize)
        Dim SeparatorChar(0) As Char
        Dim DataStrArray() As String

        ' Splitting on carriage returns leaves a line feed at the start of each piece, and both
        ' characters are removed from each line before drawing. For example, "A\r\nB" yields "A"
        ' and "B".
        SeparatorChar(0) = Convert.ToChar(13)

        DataStrArray = dataStr.Split(SeparatorChar)

        For i = 0 To DataStrArray.Length - 1
            line = DataStrArray(i)

            yPos = topMargin + ((count) * offsetY)
            xPos = leftMargin + offsetX

            line = line.Replace(ChrW(13), "")
            line = line.Replace(ChrW(10), "")

            Dim position As PointF = New PointF(xPos, yPos)
            Dim format As StringFormat = New StringFormat()
            pdfDoc.DrawString(line, customFont, Brushes.Black, position, format)

            count += 1

            ' The form-feed line is drawn with the rest and then ends the page. count returns to
            ' 0, so the next page's first line is placed at the top margin.
            If line.Contains(Chr(12)) Then
                pdfDoc.NewPage()
                count = 0
            End If
        Next

        pdfDoc.Save(PathAndFileName)
    End Sub

    ''' <summary>
    ''' Both disk exports write under gCMS1500ExportPath. A blank or white-space-only path stops
    ''' them here with a message before any file name is built.
    ''' </summary>
    Private Function ExportPathExists() As Boolean
        If gCMS1500ExportPath.Trim = "" Then
            MessageBox.Show("Export path not setup. Please set up the CMS 1500 export path in the billing settings before proceeding. These settings can be found in Administration->Insurance Billing->Settings.", "Missing Export Path", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True

    End Function

End Class
