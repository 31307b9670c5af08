' Builds an X12 837 professional claim file from claim field dictionaries, saves it, records the
' batch in the database and may upload it by FTP. Generate_Claim runs the steps in order:
' GetHeaderData loads clearinghouse settings and starts the text with Header, Practice adds the
' submitter and receiver names, GetSubmissionData appends each claim's loops through Submission,
' GetFooterData closes the envelope, and SaveTxt persists and sends. The builders share state
' through instance fields, so each relies on what earlier calls left there. Each builder adds its
' segments to iSegmentCount for the SE count, and each HL loop takes and advances iLoopCount.
Imports swfrm_standard = melralin.windows.forms_classic
Imports swdb = melralin.solutions.swdbhelper
Imports melralin.solutions.globals.swglobals
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Imports patient
Imports schglobals = Scheduler.globals
Imports Scheduler
Imports SocketTools
Imports SchedulerGlobals.globals
Imports loc = SchedulerGlobals.errnums.ErrNums
Imports errs = SchedulerGlobals.errnums
Imports dbh = dbhelper.dbHelper
Imports SchedulerBilling.ClaimStructuredData
''' <summary>
''' The fields hold the current claim's copied values between GetSubmissionData and the loop
''' builders. Each claim overwrites them before its loops are built, while the text buffer and the
''' two counters accumulate across all claims of the run.
''' </summary>
Public Class Edi5010Generator
    Private user_name As String
    Private password As String
    Private interchange_receiver_id As String
    Private interchange_sender_id As String
    ''' <summary>
    ''' Starts with a fixed value, but Header replaces it with the key from GetKey before any
    ''' segment uses it.
    ''' </summary>
    Private batch_id As String = "000000248"
    ''' <summary>
    ''' Ten blanks fill ISA06 or ISA08 when no user name or password is configured, which keeps
    ''' those fixed-width elements at ten characters.
    ''' </summary>
    Private ten_spaces As String = "          "
    Private charge1_mod As List(Of String)
    Private charge2_mod As List(Of String)
    Private charge3_mod As List(Of String)
    Private charge4_mod As List(Of String)
    Private charge5_mod As List(Of String)
    Private charge6_mod As List(Of String)
    Private patient_acct_num As String
    ''' <summary>
    ''' These hold the HL numbers of the latest billing-provider and subscriber loops. The
    ''' subscriber HL points at its provider through the first, and the patient HL points at its
    ''' subscriber through the second.
    ''' </summary>
    Private HL_parent_id_prov As String = ""
    Private HL_parent_id_subs As String = ""
    Private insurance_type_code As String = ""
    Private payer_type_code As String = ""
    Private office_qual_id As String = ""
    Private clia_number As String
    Private provider_first_name As String
    Private provider_last_name As String
    Private provider_initial As String
    Private provider_address As String
    Private provider_city As String
    Private provider_state As String
    Private provider_zip As String
    Private provider_telephone_number As String
    Private provider_identification As String
    Private patient_first_name As String
    Private patient_last_name As String
    Private patient_initial As String
    Private patient_address As String
    Private patient_city As String
    Private patient_state As String
    Private patient_zip As String
    Private patient_telephone_number As String
    Private patient_sex As String
    Private patient_relation_to_subscriber_code As String
    Private patient_address2 As String
    Private subscriber_first_name As String
    Private subscriber_last_name As String
    Private subscriber_initial As String
    Private subscriber_address_line_1 As String
    Private subscriber_address_line_2 As String
    Private subscriber_city As String
    Private subscriber_state As String
    Private subscriber_zip As String
    Private subscriber_telephone_number As String
    Private subscriber_sex As String
    Private subscriber_insurance_id As String
    Private subscriber_employer As String
    Private subscriber_insurance_group As String
    Private subscriber_date_of_birth As String
    Private patient_date_of_birth As String
    Private visit_date As New List(Of Date)
    Private visit_service As New List(Of String)
    Private visit_charge As New List(Of Decimal)
    Private total_charge As Decimal = 0
    Private edi_string As String
    Private isa As String
    Private iea As String
    Private gs As String
    Private ge As String
    Private bht As String
    Private st As String
    Private submitter As String
    Private submitter_contact_information As String
    Private payer As String
    Private billing_provider As String
    Private subscriber As String
    Private sPatient As String
    Private sClaim As String
    Private PayTo As String
    Private header_authorization_number As String
    Private header_security_information As String
    Private header_interchange_sender_id As String
    Private clearinghouse_name As String
    Private header_interchange_receiver_code As String
    Private functional_identifier_code As String
    Private application_sender_code As String
    Private application_receiver_code As String
    Private responsible_agency_code As String
    Private practice_npi As String
    Private practice_name As String
    Private practice_identification_code As String
    Private practice_phone As String
    Private practice_fax_number As String
    Private practice_address As String
    Private practice_address2 As String
    Private practice_suite As String
    Private practice_city As String
    Private practice_state As String
    Private practice_zip As String
    Private practice_contact_name As String
    Private contact_email As String
    Private contact_ext As String
    Private contact_fax As String
    Private contact_phone As String
    Private insurance_group_name As String
    Private insurance_name As String
    Private insurance_group_no As String
    Private insurance_address As String
    Private insurance_address2 As String
    Private insurance_city As String
    Private insurance_state As String
    Private insurance_zip As String
    Private billing_provider_office_name As String
    Private billing_provider_first_name As String
    Private billing_provider_last_name As String
    Private billing_provider_telephone_number As String
    Private billing_provider_address As String
    Private billing_provider_suite As String
    Private billing_provider_city As String
    Private billing_provider_state As String
    Private billing_provider_zip As String
    Private billing_provider_identification_code As String
    Private billing_provider_tax_id As String
    Private billing_provider_npi As String
    Private billing_provider_id_qual As String
    Private billing_provider_qual As String
    Private tax_num_is_ssn As Boolean
    Private claim_number As String
    Private referring_provider
    Private referring_provider_first_name
    Private referring_provider_last_name
    Private referring_provider_middle_name
    Private referring_provider_npi_number
    Private referring_provider_upin_number
    Private referring_provider_secondary_id
    Private rendering_provider
    Private rendering_provider_first_name
    Private rendering_provider_last_name
    Private rendering_provider_middle_name
    Private rendering_provider_npi_number
    Private rendering_provider_upin_number
    Private rendering_provider_secondary_id
    Private rendering_provider_ref As String
    Private state_license_number As String
    Private provider_comercial_number As String
    Private location_number As String
    Private service_facility_location_name As String
    Private service_facility_organization_name As String
    Private service_location_npi_number As String
    Private service_location_address1 As String
    Private service_location_address2 As String
    Private service_location_city As String
    Private service_location_state As String
    Private service_location_zip As String
    Private service_location_commercial_number As String
    Private supervising_provider As String
    Private other_subscriber_information As String
    Private other_subscriber_information_paid_amount As String
    Private other_subscriber_name As String
    Private other_subscriber_first_name As String
    Private other_subscriber_last_name As String
    Private other_subscriber_middle_name As String
    Private other_subscriber_address As String
    Private other_subscriber_city As String
    Private other_subscriber_state As String
    Private other_subscriber_zip As String
    Private other_payer_name As String
    Private other_payer_organization_name As String
    Private other_payer_payer_id As String
    Private service_line As String = ""
    ''' <summary>
    ''' The file text being assembled. GetHeaderData assigns it, Practice, GetSubmissionData and
    ''' GetFooterData append to it, ReplaceKeywords edits it, SaveTxt writes it out and
    ''' Generate_Claim clears it.
    ''' </summary>
    Private edi_837P As String
    Private payer_organization_name As String
    Private payer_payer_id As String
    Private objClaimGetter As New ClaimStructuredData(CalledFrom.BillingMainWindow, 0)
    ''' <summary>
    ''' Set per claim from the relation_self box. It decides the SBR relation code, the HL child
    ''' code, whether the patient loop is written and whether the subscriber DMG may be dropped.
    ''' </summary>
    Private self_insured As Boolean = True
    ''' <summary>
    ''' GetHeaderData switches this to T when the clearinghouse row is in test mode; it becomes
    ''' ISA15.
    ''' </summary>
    Private usage_indicator As String = "P"
    Private acknowledgement_requested As String = "0"
    Private interchange_control_version_number As String = "00501"
    ''' <summary>
    ''' These are only starting values. Header overwrites them with the current date (yyyyMMdd) and
    ''' time (HHmm) before they are used.
    ''' </summary>
    Private interchange_date As String = "000000"
    Private interchange_time As String = "0000"
    Private practice_type As String = "2"
    Private version_release_industry_identification As String = "005010X222A1"
    Private hierarchical_structure_code As String = "0019"
    Private insurance_entity_type As String = "2"
    ''' <summary>
    ''' iLoopCount is the next HL number. Every HL-producing loop writes it and then increments it,
    ''' so HL ids run 1, 2, 3 and so on across all claims in the file. iSegmentCount is the running
    ''' segment total that Footer puts in SE.
    ''' </summary>
    Private iLoopCount As Integer = 1
    Private iSegmentCount As Integer = 0
    ''' <summary>
    ''' The batch key taken in Header. InsertIntoSubmittedEdiFile later writes it as
    ''' submitted_edi_file.batch_id, which ties the database row to the control numbers inside the
    ''' file.
    ''' </summary>
    Private iNewKey As Integer
    ''' <summary>
    ''' Control number written into ISA13, GS06, ST02, BHT03, SE02, GE02 and IEA02, so every
    ''' envelope level carries the same value.
    ''' </summary>
    Private batch_id_buffered_with_zeroes As String
    Private NoLeadingZeroesBatch As Boolean
    Private TrimTrailingSpaces As Boolean
    ''' <summary>
    ''' Appended after segments. While it is empty, segments follow one another on a single line,
    ''' separated only by the tilde terminator.
    ''' </summary>
    Private BREAK_LINE As String = ""
    Private other_insurance_no As String
    Private exportPath As String = ""
    Private filePathName As String
    Private sFTPHostName As String
    Private iFTPPort As Integer
    Private sFTPPassword As String
    Private sFTPUserName As String
    Private WithEvents ftpClient As New FtpClient
    Private sFTPRemotePath As String
    Public sLocalFile As String
    Private bAutoFTP As Boolean
    Private bManualFTP As Boolean
    Public days_to_keep As Integer
    Private insurance_id As Integer
    Private insurance_level As String
    Private ins_paid_amount As Decimal
    Private total_claims As Integer
    Private ins1_adjudication_date As Date
    Private ins1_reason_code_1 As String
    Private ins1_reason_code_2 As String
    Private ins1_reason_code_3 As String
    Private ins1_reason_code_4 As String
    Private ins1_adj_amt_1 As Decimal
    Private ins1_adj_amt_2 As Decimal
    Private ins1_adj_amt_3 As Decimal
    Private ins1_adj_amt_4 As Decimal
    Private ins1_group_code_1 As String
    Private ins1_group_code_2 As String
    Private ins1_group_code_3 As String
    Private ins1_group_code_4 As String
    Private ins2_adjudication_date As Date
    Private ins2_reason_code_1 As String
    Private ins2_reason_code_2 As String
    Private ins2_reason_code_3 As String
    Private ins2_reason_code_4 As String
    Private ins2_adj_amt_1 As Decimal
    Private ins2_adj_amt_2 As Decimal
    Private ins2_adj_amt_3 As Decimal
    Private ins2_adj_amt_4 As Decimal
    Private ins2_group_code_1 As String
    Private ins2_group_code_2 As String
    Private ins2_group_code_3 As String
    Private ins2_group_code_4 As String
    Private insurance_payer_id As String
    ''' <summary>
    ''' GetPriorSubscriberInfo fills these, and AddReasons reads them when it writes SVD segments,
    ''' so the 2320 loops must be built before the service lines.
    ''' </summary>
    Private primary_payer_id As String
    Private secondary_payer_id As String
    Private primary_paid_amt As Decimal
    Private secondary_paid_amt As Decimal
    ''' <summary>
    ''' Per-line paid sums set by GetReasonCode and printed in the matching SVD segment.
    ''' </summary>
    Private primary_paid_charge_amt As Decimal
    Private secondary_paid_charge_amt As Decimal
    Private insurance_payer_sub_id As String
    Private insurance_prior_authorization As String
    Private detail_id As New List(Of Integer)
    Private is_rend_prov_person As Boolean = False
    Private rendering_provider_name As String
    Private previous_charge_total As Decimal = 0
    ''' <summary>
    ''' Prior-payer subscriber and payer details loaded by GetPriorSubscriberInfo for the 2320 and
    ''' 2330 loops; the callers clear them before each load.
    ''' </summary>
    Private previous_subscriber_first_name As String
    Private previous_subscriber_last_name As String
    Private previous_subscriber_mid_name As String
    Private previous_subscriber_insured_no As String
    Private previous_subscriber_address As String
    Private previous_subscriber_address2 As String
    Private previous_subscriber_city As String
    Private previous_subscriber_state As String
    Private previous_subscriber_zip As String
    Private previous_insurance_name As String
    Private previous_insurance_payer_id As String
    Private previous_subscriber_group_no As String
    Private previous_subscriber_group_name As String
    Private previous_subscriber_rel_to_patient As String
    Private previous_insurance_payer_type As String
    Private sPatientId As String
    Private sCaseId As String
    Private sClaimId As String
    ''' <summary>
    ''' ProviderTaxonomy goes into a PRV segment when bSendTaxonomy is set. TaxonomyType picks the
    ''' place: the billing loop for Billing, after the rendering provider for Performing.
    ''' </summary>
    Private ProviderTaxonomy As String = ""
    Private bSendTaxonomy As Boolean
    ''' <summary>
    ''' Either empty or *P. Because it is appended straight after the Y in CLM, it adds the
    ''' following element only when set.
    ''' </summary>
    Private PatientSigOnFile As String = ""
    Private ProviderId As String
    Private UsePayToAddress As String
    Private PayToAddress1 As String
    Private PayToAddress2 As String
    Private PayToCity As String
    Private PayToState As String
    Private PayToZip As String
    Private TaxonomyType As String = ""
    ''' <summary>
    ''' Per-claim switches loaded by GetAdditionalInsuranceFlags from the claim's insurance row;
    ''' they turn optional segments on or off.
    ''' </summary>
    Private bSendSupervisingProvider As Boolean
    Private bSendCR2Segment As Boolean
    Private bForceNM1_77 As Boolean
    Private bForceNM1_82 As Boolean
    Private ConditionCode As String
    Private bBillerIsPerson As Boolean
    Private bAcceptAssignment As Boolean
    Private bReleaseFunds As Boolean
    Private bNM1_82_as_facility As Boolean
    Private bAutoAccident As Boolean
    Private AutoAccidentState As String = ""
    Private bIncludeSecondaryWhenFilingPrimary As Boolean
    Private bUseDKRenderingProvider As Boolean
    Private bDoNotSendOnsetDt As Boolean
    Private bDoNotSendInitialDt As Boolean
    Private bNoPlaceServiceSv1 As Boolean
    Private bNoDMG2010baWhenNonSelf As Boolean
    Private bIncludeAMTF5Segment As Boolean
    Private FacilityTaxonomy As String
    ''' <summary>
    ''' When above zero, GetHeaderData and GetFTPCredentials read only that clearinghouse. Otherwise
    ''' every active clearinghouse row is read and the last one read wins.
    ''' </summary>
    Public ClearinghouseId As Integer
    Private AllowedProfileId As Integer
    Private ClaimInsuranceId As Integer
    ''' <summary>
    ''' Three dates (accident, other and other2), each with its qualifier, feed the claim-level DTP
    ''' segments in Loop_2300_claim_information.
    ''' </summary>
    Private accident_dt_yy As String
    Private accident_dt_mm As String
    Private accident_dt_dd As String
    Private accident_dt_qual As String
    Private other_dt_yy As String
    Private other_dt_mm As String
    Private other_dt_dd As String
    Private other_qual As String
    Private other_dt2_yy As String
    Private other_dt2_mm As String
    Private other_dt2_dd As String
    Private other_qual2 As String
    ''' <summary>
    ''' A True value makes SaveTxt upload the file even when the billing settings have auto_ftp
    ''' turned off.
    ''' </summary>
    Public Sub SetFTPManual(ByVal value As Boolean)
        Me.bManualFTP = value
    End Sub

    ''' <summary>
    ''' Runs the whole export in a fixed order. The header step must come first because
    ''' GetHeaderData assigns edi_837P rather than appending to it. ReplaceKeywords must follow
    ''' GetSubmissionData because practice_name is only known once claims are read. Any exception is
    ''' shown in a message box and not rethrown, so callers get no error back. The buffer is cleared
    ''' only when every step succeeds.
    ''' </summary>
    Public Sub Generate_Claim(ByVal claimsIds As ArrayList, ByVal claimData As ArrayList, _
                              Optional ByVal fileName As String = Nothing, Optional ByVal tempPath As Boolean = False)

        Try
            ' Stored for the total_claims column that InsertIntoSubmittedEdiFile writes.
            Me.total_claims = claimsIds.Count
            ' Receives both lists before GetSubmissionData iterates claimData.
            Me.objClaimGetter.GetClaimData(claimsIds, claimData)
            Me.GetHeaderData()
            Me.Practice()
            Me.GetSubmissionData(claimsIds, claimData)
            Me.GetFooterData()
            ' Practice wrote a placeholder token for the submitter name. This swaps in
            ' practice_name, which by now holds the value from the last claim read.
            ReplaceKeywords()

            ' Writes the file, records the batch and its claims, and may upload. It runs before
            ' the success message, so a failure here reaches the Catch instead of the message.
            Me.SaveTxt(claimsIds, claimData, fileName)

            Me.edi_837P = ""

            MsgBox("E-File Claim Generated")

        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Replaces every occurrence of the token in the whole buffer. A Nothing practice_name makes
    ''' String.Replace remove the token instead.
    ''' </summary>
    Private Sub ReplaceKeywords()

        edi_837P = edi_837P.Replace("_Xpractice_nameX_", practice_name)

    End Sub

    ''' <summary>
    ''' For each claim dictionary, copies the form fields into instance fields and normalizes zips,
    ''' sexes and flags. It then loads per-claim settings from the database and appends Submission's
    ''' text to edi_837P. Every key read here must exist in each dictionary, because the Dictionary
    ''' indexer throws on a missing key. Values carry into the next claim unless they are
    ''' overwritten.
    ''' </summary>
    Public Sub GetSubmissionData(ByVal claimsIds As ArrayList, ByVal claimData As ArrayList)
        Dim claimCounter As Integer = 0
        ' For Each casts each claimData item to Dictionary(Of String, FormFieldProps); an item of
        ' another type throws InvalidCastException.
        For Each OneClaim As Dictionary(Of String, FormFieldProps) In claimData
            patient_first_name = OneClaim("patient_first_name").Text
            patient_last_name = OneClaim("patient_last_name").Text
            patient_address = OneClaim("patient_address").Text
            patient_address2 = OneClaim("patient_address2").Text
            patient_city = OneClaim("patient_city").Text
            patient_state = OneClaim("patient_state").Text
            patient_zip = OneClaim("patient_zip").Text
            ' In Visual Basic, comparing a string with Nothing also matches the empty string, so
            ' both null and blank zips skip the cleanup. A zip typed as NNNNN-NNNN becomes nine
            ' bare digits.
            If patient_zip <> Nothing Then
                patient_zip = patient_zip.Replace(" ", "")
                patient_zip = patient_zip.Replace("-", "")
            End If
            ' The parts are joined as entered, year then month then day, for DMG02. No padding is
            ' added, so each part must already have its full width.
            patient_date_of_birth = OneClaim("year_birth_yy").Text & OneClaim("month_birth_mm").Text & OneClaim("day_birth_dd").Text

            ' Only an X in the male box gives M; anything else, including a blank, gives F.
            If OneClaim("patient_sex_male").Text = "X" Then
                patient_sex = "M"
            Else
                patient_sex = "F"
            End If

            subscriber_insurance_group = OneClaim("grp_health_plan").Text
            insurance_group_name = OneClaim("insur_plan_name").Text
            insurance_group_no = OneClaim("insured_group_no").Text
            insurance_name = OneClaim("insurance_name").Text
            subscriber_last_name = OneClaim("insured_last_name").Text
            subscriber_first_name = OneClaim("insured_first_name").Text
            subscriber_initial = OneClaim("insured_middle_name").Text
            subscriber_insurance_id = OneClaim("insur_policy_no").Text
            subscriber_address_line_1 = OneClaim("insured_address").Text
            subscriber_address_line_2 = OneClaim("insured_address2").Text
            ' Hash signs are removed from the second subscriber address line only.
            If subscriber_address_line_2 <> Nothing Then
                subscriber_address_line_2 = subscriber_address_line_2.Replace("#", "")
            End If

            subscriber_city = OneClaim("insured_city").Text
            subscriber_state = OneClaim("insured_state").Text
            subscriber_zip = OneClaim("insured_zip").Text
            If subscriber_zip <> Nothing Then
                subscriber_zip = subscriber_zip.Replace(" ", "")
                subscriber_zip = subscriber_zip.Replace("-", "")
            End If
            subscriber_date_of_birth = OneClaim("insured_birth_yy").Text & OneClaim("insured_birth_mm").Text & OneClaim("insured_birth_dd").Text

            If OneClaim("insured_sex_male").Text = "X" Then
                subscriber_sex = "M"
            Else
                subscriber_sex = "F"
            End If

            If OneClaim("relation_self").Text = "X" Then
                self_insured = True
            Else
                self_insured = False
            End If

            ' Spouse maps to 01 and child to 19. The code is only written in the PAT segment of
            ' Loop_2000C_patient, which runs only for claims that are not self-insured.
            If OneClaim("relation_spouse").Text = "X" Then
                patient_relation_to_subscriber_code = "01"
            ElseIf OneClaim("relation_child").Text = "X" Then
                patient_relation_to_subscriber_code = "19"
            ElseIf OneClaim("relation_other").Text = "" Then
                patient_relation_to_subscriber_code = "G8"
            End If

            insurance_prior_authorization = OneClaim("insur_prior_auth").Text


            payer_organization_name = OneClaim("insurance_name2").Text
            insurance_name = OneClaim("insurance_name").Text
            insurance_address = OneClaim("insurance_address1").Text
            insurance_address2 = OneClaim("insurance_address2").Text
            insurance_city = OneClaim("insurance_city").Text
            insurance_state = OneClaim("insurance_state").Text
            insurance_zip = OneClaim("insurance_zip").Text
            ' claim_ins_level (P, S or T) fills SBR01. In Submission it also decides how many
            ' prior-payer loops are written and whether line adjustments are added.
            insurance_level = OneClaim("claim_ins_level").Text

            insurance_payer_id = OneClaim("ins_payer_id").Text
            insurance_payer_sub_id = OneClaim("ins_payer_sub_id").Text

            If insurance_zip <> Nothing Then
                insurance_zip = insurance_zip.Replace(" ", "")
                insurance_zip = insurance_zip.Replace("-", "")
            End If

            billing_provider_office_name = OneClaim("provider_name").Text
            billing_provider_first_name = OneClaim("provider_first_name").Text
            billing_provider_last_name = OneClaim("provider_last_name").Text
            billing_provider_telephone_number = OneClaim("provider_phone").Text
            billing_provider_address = OneClaim("provider_address").Text
            billing_provider_suite = OneClaim("provider_address2").Text
            billing_provider_city = OneClaim("provider_city").Text
            billing_provider_state = OneClaim("provider_state").Text
            billing_provider_zip = OneClaim("provider_zip").Text

            ' Stored as the string 1 or 2. Loop_2010A_billing_provider compares it with the
            ' numbers 1 and 2 to choose between the person and organization name layouts.
            If OneClaim("is_billing_person").Text = "Y" Then
                billing_provider_identification_code = "1"
            Else
                billing_provider_identification_code = "2"
            End If

            If billing_provider_zip <> Nothing Then
                billing_provider_zip = billing_provider_zip.Replace(" ", "")
                billing_provider_zip = billing_provider_zip.Replace("-", "")
            End If

            billing_provider_tax_id = OneClaim("tax_id_number").Text
            billing_provider_npi = OneClaim("provider_npi").Text

            ' A checked SSN box gives SY for the tax REF; any other state gives EI, since both the
            ' EIN branch and the fallback set False.
            If OneClaim("tax_ssn").Text = "X" Then
                tax_num_is_ssn = True
            ElseIf OneClaim("tax_ein").Text = "X" Then
                tax_num_is_ssn = False
            Else
                tax_num_is_ssn = False
            End If

            billing_provider_id_qual = OneClaim("provider_id_qual").Text
            billing_provider_qual = OneClaim("provider_other_id").Text

            practice_name = OneClaim("practice_name").Text
            practice_npi = OneClaim("practice_npi").Text
            practice_phone = OneClaim("practice_phone").Text
            practice_state = OneClaim("practice_state").Text
            practice_city = OneClaim("practice_city").Text
            practice_address = OneClaim("practice_address").Text
            practice_address2 = OneClaim("practice_address2").Text
            practice_zip = OneClaim("practice_zip").Text

            service_facility_organization_name = OneClaim("office_name").Text
            service_location_npi_number = OneClaim("office_npi").Text
            service_location_address1 = OneClaim("office_address").Text
            service_location_address2 = OneClaim("office_address2").Text
            service_location_city = OneClaim("office_city").Text
            service_location_state = OneClaim("office_state").Text
            service_location_zip = OneClaim("office_zip").Text

            If service_location_zip <> Nothing Then
                service_location_zip = service_location_zip.Replace(" ", "")
                service_location_zip = service_location_zip.Replace("-", "")
            End If

            office_qual_id = OneClaim("office_id_qual").Text
            service_location_commercial_number = OneClaim("office_other_id").Text
            other_insurance_no = OneClaim("other_ins_grp_policy").Text

            charge1_mod = New List(Of String)
            charge1_mod.Add(OneClaim("charge1_mod1").Text)
            charge1_mod.Add(OneClaim("charge1_mod2").Text)
            charge1_mod.Add(OneClaim("charge1_mod3").Text)
            charge1_mod.Add(OneClaim("charge1_mod4").Text)

            charge2_mod = New List(Of String)
            charge2_mod.Add(OneClaim("charge2_mod1").Text)
            charge2_mod.Add(OneClaim("charge2_mod2").Text)
            charge2_mod.Add(OneClaim("charge2_mod3").Text)
            charge2_mod.Add(OneClaim("charge2_mod4").Text)

            charge3_mod = New List(Of String)
            charge3_mod.Add(OneClaim("charge3_mod1").Text)
            charge3_mod.Add(OneClaim("charge3_mod2").Text)
            charge3_mod.Add(OneClaim("charge3_mod3").Text)
            charge3_mod.Add(OneClaim("charge3_mod4").Text)

            charge4_mod = New List(Of String)
            charge4_mod.Add(OneClaim("charge4_mod1").Text)
            charge4_mod.Add(OneClaim("charge4_mod2").Text)
            charge4_mod.Add(OneClaim("charge4_mod3").Text)
            charge4_mod.Add(OneClaim("charge4_mod4").Text)

            charge5_mod = New List(Of String)
            charge5_mod.Add(OneClaim("charge5_mod1").Text)
            charge5_mod.Add(OneClaim("charge5_mod2").Text)
            charge5_mod.Add(OneClaim("charge5_mod3").Text)
            charge5_mod.Add(OneClaim("charge5_mod4").Text)

            charge6_mod = New List(Of String)
            charge6_mod.Add(OneClaim("charge6_mod1").Text)
            charge6_mod.Add(OneClaim("charge6_mod2").Text)
            charge6_mod.Add(OneClaim("charge6_mod3").Text)
            charge6_mod.Add(OneClaim("charge6_mod4").Text)

            Me.patient_acct_num = OneClaim("patient_acct_num").Text

            ' The Medicare type code is filled only for Medicare claims filed at a level other
            ' than P; every other claim sends SBR05 blank.
            If OneClaim("medicare").Text = "X" And OneClaim("claim_ins_level").Text <> "P" Then
                insurance_type_code = OneClaim("med_ins_type_code").Text
            Else
                insurance_type_code = ""
            End If

            payer_type_code = OneClaim("payer_type_code").Text
            If OneClaim("is_rend_prov_person").Text = "Y" Then
                Me.is_rend_prov_person = True
            Else
                Me.is_rend_prov_person = False
            End If

            Me.rendering_provider_name = OneClaim("charge_prov_name").Text
            Me.clia_number = OneClaim("office_clia").Text

            accident_dt_yy = OneClaim("accident_dt_yy").Text
            accident_dt_mm = OneClaim("accident_dt_mm").Text
            accident_dt_dd = OneClaim("accident_dt_dd").Text
            accident_dt_qual = OneClaim("accident_dt_qual").Text

            other_dt_yy = OneClaim("other_dt_yy").Text
            other_dt_mm = OneClaim("other_dt_mm").Text
            other_dt_dd = OneClaim("other_dt_dd").Text
            other_qual = OneClaim("other_qual").Text

            other_dt2_yy = OneClaim("other_dt2_yy").Text
            other_dt2_mm = OneClaim("other_dt2_mm").Text
            other_dt2_dd = OneClaim("other_dt2_dd").Text
            other_qual2 = OneClaim("other_qual2").Text

            ' These ids are joined into later SQL text by GetAdditionalInsuranceFlags,
            ' GetPriorSubscriberInfo, GetReasonCode and GetPatientPaymentAmt, so they must hold
            ' numeric text for those queries to parse.
            Me.sPatientId = OneClaim("patient_id").Text
            Me.sCaseId = OneClaim("case_id").Text
            Me.sClaimId = OneClaim("claim_id").Text

            ' Loaded per claim and before Submission, because the flags it sets decide which
            ' optional segments this claim gets.
            GetAdditionalInsuranceFlags(sClaimId)
            Me.ProviderTaxonomy = OneClaim("provider_taxonomy").Text

            If OneClaim("patient_sig_on_file").Text = "Y" Then
                Me.PatientSigOnFile = "*P"
            Else
                Me.PatientSigOnFile = ""
            End If

            If Me.bSendCR2Segment Then

            End If

            ' ProviderId must be set before GetPayToAddress, which looks up that provider's pay-to
            ' address.
            Me.ProviderId = OneClaim("provider_id").Text
            GetPayToAddress()
            Me.ConditionCode = OneClaim("condition_code").Text
            ' Only the first character of the condition code is kept, for CR2.
            Me.ConditionCode = GetConditionCode(Me.ConditionCode)

            ' Reset per claim so a previous claim's answers do not carry over. AutoAccidentState
            ' is only read while bAutoAccident is True, so it needs no reset.
            bAcceptAssignment = False
            bReleaseFunds = False
            Me.bAutoAccident = False

            If OneClaim("accept_assignment_y").Text = "X" Then
                bAcceptAssignment = True
            End If
            If OneClaim("release_funds").Text = "Y" Then
                bReleaseFunds = True
            End If
            If OneClaim("auto_accident_y").Text = "X" Then
                Me.bAutoAccident = True
                Me.AutoAccidentState = OneClaim("auto_place").Text
            End If


            ' Appends this claim's loops to the shared buffer. The counters advanced inside carry
            ' on into the next claim.
            edi_837P &= Submission(claimCounter + 1, OneClaim)
        Next

    End Sub

    ''' <summary>
    ''' Builds ISA, GS, ST and BHT from the settings GetHeaderData just loaded, using one new batch
    ''' key as the control number at every level. ISA is fixed width: the user name and password are
    ''' padded to ten characters, and the sender and receiver codes to fifteen. It also sets
    ''' interchange_date, interchange_time and batch_id_buffered_with_zeroes, which Footer and later
    ''' segments reuse.
    ''' </summary>
    Public Function Header()
        ' Adds three toward the SE count for the header segments.
        iSegmentCount += 3
        iNewKey = GetKey("submitted_edi_file", "batch_id")
        batch_id = iNewKey.ToString()
        interchange_date = DateTime.Today.ToString("yyyyMMdd")
        interchange_time = DateTime.Now.ToString("HHmm")

        batch_id_buffered_with_zeroes = batch_id

        Dim UN As String = user_name
        Dim PWD As String = password
        Dim SNDR As String = application_sender_code
        Dim RCVR As String = application_receiver_code
        Dim sISA05 As String
        Dim sISA06 As String
        Dim sISA07 As String
        Dim sISA08 As String

        ' Right-pads with blanks; a six-character name, for example, gets four spaces. A value of
        ' ten or more characters is left untouched.
        While CharacterCount(UN) < 10
            UN &= " "
        End While

        While CharacterCount(PWD) < 10
            PWD &= " "
        End While

        ' A blank name sends qualifier 00 with ten spaces; otherwise it sends 03 with the padded
        ' name. ISA07 and ISA08 follow the same rule below, with 00 or 01.
        If user_name = Nothing Then
            sISA05 = "00"
            sISA06 = ten_spaces
        Else
            sISA05 = "03"
            sISA06 = UN
        End If

        If password = Nothing Then
            sISA07 = "00"
            sISA08 = ten_spaces
        Else
            sISA07 = "01"
            sISA08 = PWD
        End If

        ' Left-pads to eight digits and then prefixes a 1. For example, key 57 becomes 00000057
        ' and then 100000057, nine characters. With NoLeadingZeroesBatch set, the bare key 57 is
        ' used.
        If Not NoLeadingZeroesBatch Then
            While CharacterCount(batch_id_buffered_with_zeroes) < 8
                batch_id_buffered_with_zeroes = "0" & batch_id_buffered_with_zeroes
            End While

            batch_id_buffered_with_zeroes = "1" & batch_id_buffered_with_zeroes
        End If

        While CharacterCount(SNDR) < 15
            SNDR &= " "
        End While

        While CharacterCount(RCVR) < 15
            RCVR &= " "
        End While

        ' The element order is fixed: authorization qualifier and value, security qualifier and
        ' value, sender qualifier and code, receiver qualifier and code, date as yyMMdd, time, the
        ' ^ repetition separator, version 00501, control number, acknowledgement flag, usage
        ' indicator and the : component separator, closed by ~. GetIDQualifier turns the stored id
        ' descriptions into codes.
        isa = "ISA*" & sISA05 & "*" & sISA06 & "*" & sISA07 & "*" & sISA08 & "*" & GetIDQualifier(interchange_sender_id) & "*" &
              SNDR & "*" & GetIDQualifier(interchange_receiver_id) & "*" & RCVR & "*" & DateTime.Today.ToString("yyMMdd") & "*" & interchange_time &
              "*^*00501*" & batch_id_buffered_with_zeroes & "*" & acknowledgement_requested & "*" & usage_indicator & "*:~" & BREAK_LINE

        ' Trimming happens after ISA is built, so ISA keeps its padded copies. GS, the submitter
        ' NM1 and the receiver NM1 in Practice get the trimmed codes.
        If TrimTrailingSpaces Then
            application_sender_code = application_sender_code.Trim()
            application_receiver_code = application_receiver_code.Trim()
        End If

        ' GS uses the eight-digit date, while ISA uses the six-digit one.
        gs = "GS*" & functional_identifier_code & "*" & application_sender_code & "*" & application_receiver_code & "*" & interchange_date &
             "*" & interchange_time & "*" & batch_id_buffered_with_zeroes & "*" & responsible_agency_code & "*" & version_release_industry_identification & "~" & BREAK_LINE

        st = "ST*837*" & batch_id_buffered_with_zeroes & "*" & version_release_industry_identification & "~" & BREAK_LINE

        ' BHT takes the same control number as its reference id, together with the eight-digit
        ' date and the time.
        bht = "BHT*" & hierarchical_structure_code & "*00*" & batch_id_buffered_with_zeroes & "*" & interchange_date & "*" & interchange_time & "*CH~" & BREAK_LINE & BREAK_LINE

        Return (isa & gs & st & bht).ToString()
    End Function

    ''' <summary>
    ''' Returns the string's length by counting its characters. A Nothing argument makes For Each
    ''' throw, so callers must pass a string.
    ''' </summary>
    Private Function CharacterCount(ByVal _string As String) As Integer

        Dim theCount As Integer = 0
        For Each character As Char In _string
            theCount += 1
        Next
        Return theCount

    End Function

    ''' <summary>
    ''' Appends the submitter NM1, its PER contact and the receiver NM1 after the header. The
    ''' submitter name is written as the _Xpractice_nameX_ token because no claim has been read yet;
    ''' ReplaceKeywords substitutes it later. GetHeaderData has already stripped separators from the
    ''' contact phone and fax.
    ''' </summary>
    Public Sub Practice()
        iSegmentCount += 3
        submitter = "NM1*41*" & practice_type & "*_Xpractice_nameX_*****46*" & application_sender_code & "~" & BREAK_LINE

        submitter_contact_information = "PER*IC*" & practice_contact_name & "*TE*" & contact_phone & "*FX*" & contact_fax & "~" & BREAK_LINE

        ' The receiver's name and its id element both come from application_receiver_code.
        payer = "NM1*40*" & insurance_entity_type & "*" & application_receiver_code & "*****46*" & application_receiver_code & "~" & BREAK_LINE

        edi_837P = edi_837P + submitter + submitter_contact_information + payer

    End Sub

    ''' <summary>
    ''' Returns the modifier part of an HC composite, each non-blank modifier with a leading colon.
    ''' Blanks are skipped, so the modifiers present close up to the front. When a description is
    ''' given, enough colons are added to put it in the seventh component. With one modifier 25 and
    ''' description D the result is :25::::D; with none it is :::::D. Without a description only the
    ''' modifiers are returned.
    ''' </summary>
    Public Function GetModifierSegment(ByVal charge_mod As List(Of String), ByVal NonSpecificDesc As String) As String

        Dim return_str As String = ""
        Dim cret As Integer
        For Each modifier As String In charge_mod
            If modifier <> Nothing Then
                return_str += ":" & modifier
                cret += 1
            End If
        Next

        If NonSpecificDesc <> "" Then
            If cret = 0 Then
                return_str &= ":::::" & NonSpecificDesc
            ElseIf cret = 1 Then
                return_str &= "::::" & NonSpecificDesc
            ElseIf cret = 2 Then
                return_str &= ":::" & NonSpecificDesc
            ElseIf cret = 3 Then
                return_str &= "::" & NonSpecificDesc
            ElseIf cret = 4 Then
                return_str &= ":" & NonSpecificDesc
            End If
        End If

        Return return_str

    End Function

    ''' <summary>
    ''' Reads the four modifier boxes of one line; prefix charge3_mod, for example, reads
    ''' charge3_mod1 to charge3_mod4. Blanks are kept so that GetModifierSegment can skip them.
    ''' </summary>
    Private Function GetMod(ByVal array_name As String, ByVal aFormFields As Dictionary(Of String, FormFieldProps)) As List(Of String)
        Dim mods As New List(Of String)
        mods.Add(aFormFields(array_name & "1").Text)
        mods.Add(aFormFields(array_name & "2").Text)
        mods.Add(aFormFields(array_name & "3").Text)
        mods.Add(aFormFields(array_name & "4").Text)
        Return mods
    End Function

    ''' <summary>
    ''' Builds one claim's text: billing provider, optional pay-to, subscriber, payer, patient,
    ''' claim, provider and facility loops, prior-payer loops for secondary or tertiary claims, then
    ''' up to 48 service lines. The order matters because the HL loops number themselves from
    ''' iLoopCount as they are called, and the 2320 loops set the payer ids that AddReasons prints.
    ''' </summary>
    Public Function Submission(ByVal iLoop As Integer, ByVal aFormFields As Dictionary(Of String, FormFieldProps)) As String
        ' Any 0. is removed from the cents text, so 0.75 becomes 75; blank cents fall back to 00.
        Dim total_charge_cents As String = "00"
        If aFormFields("ttl_charge_cents").Text <> Nothing Then
            total_charge_cents = aFormFields("ttl_charge_cents").Text.Replace("0.", "")
        End If
        Dim submission_text As String = ""
        Dim charge_cents As String
        Dim i As Integer

        submission_text &= ""
        submission_text &= Loop_2010A_billing_provider()
        If UsePayToAddress = "Y" Then
            submission_text &= Loop_2010AB_pay_to()
        End If

        ' insurance_level becomes SBR01, and the policy number becomes the member id in NM1.
        submission_text &= Loop_2000B_subscriber(insurance_level, subscriber_insurance_id, aFormFields("insured_group_no").Text, aFormFields("insur_plan_name").Text)

        submission_text &= Loop_2010BB_payer_name()

        ' Called after the payer loop, so the patient HL, when there is one, takes the next number
        ' after the subscriber's.
        submission_text &= Loop_2000C_patient()

        submission_text &= Loop_2300_claim_information(sClaimId, aFormFields("ttl_charge_dollars").Text, total_charge_cents, aFormFields("diagnosis1").Text, _
                                                  aFormFields("diagnosis2").Text, aFormFields("diagnosis3").Text, aFormFields("diagnosis4").Text, _
                                                  aFormFields("diagnosis5").Text, aFormFields("diagnosis6").Text, aFormFields("diagnosis7").Text, _
                                                  aFormFields("diagnosis8").Text, aFormFields("diagnosis9").Text, aFormFields("diagnosis10").Text, _
                                                  aFormFields("diagnosis11").Text, aFormFields("diagnosis12").Text, aFormFields("icd_ind").Text, _
                                                  aFormFields("resubmission_code").Text, aFormFields("original_ref_no").Text, aFormFields)
        submission_text &= Loop_2310A_referring_provider(aFormFields)
        submission_text &= Loop_2310B_rendering_provider(aFormFields)
        submission_text &= Loop_2310B_prv_segment(aFormFields)
        submission_text &= Loop_2330AB_Secondary_payer_in_primary_segment(aFormFields)
        submission_text &= Loop_2310C_service_facility()
        submission_text &= Loop_2310D_supervising_provider(aFormFields)

        ' Secondary claims report the primary payer; tertiary claims report the primary and then
        ' the secondary payer. Primary claims get no 2320 loop here.
        If insurance_level <> "P" Then

            If insurance_level = "S" Then
                submission_text &= Loop_2320_other_subscriber_information("P")
            ElseIf insurance_level = "T" Then
                submission_text &= Loop_2320_other_subscriber_information("P")
                submission_text &= Loop_2320_other_subscriber_information("S")
            End If
        End If

        i = 1
        ' Every claim dictionary must hold keys for all 48 lines, because each index is looked up
        ' even when its line is empty. A line counts as present when its from-year is not blank.
        While i <= 48
            If aFormFields("charge_from_dt_yy" & i.ToString()).Text <> Nothing Then

                ' Dollars 120 with cents text 0.75, for example, reach Service as 120 and .75 and
                ' print as 120.75 in SV102.
                charge_cents = "00"
                If aFormFields("charge_cents" & i.ToString()).Text <> Nothing Then
                    charge_cents = aFormFields("charge_cents" & i.ToString()).Text.Replace("0.", "")
                End If

                ' The two-digit from-year gets 20 prefixed for the four-digit year that DTP472
                ' uses. PaymentDetailId becomes the line control number, and the modifier
                ' composite includes the line's non-specific description.
                submission_text &= Service(i, _
                                      aFormFields("charge_cpt" & i.ToString()).Text, _
                                      "20" & aFormFields("charge_from_dt_yy" & i.ToString()).Text, _
                                      aFormFields("charge_from_dt_mm" & i.ToString()).Text, _
                                      aFormFields("charge_from_dt_dd" & i.ToString()).Text, _
                                      aFormFields("charge_cpt" & i.ToString()).PaymentDetailId, _
                                      aFormFields("charge_dollars" & i.ToString()).Text, _
                                      "." & charge_cents, _
                                      aFormFields("dx_pointer" & i.ToString()).Text, _
                                      aFormFields("charge_units" & i.ToString()).Text, _
                                      aFormFields("place_of_service" & i.ToString()).Text, _
                                      GetModifierSegment(GetMod("charge" & i.ToString() & "_mod", aFormFields), aFormFields("charge" & i.ToString() & "_non_spec").Text), _
                                      aFormFields("charge_description" & i.ToString()).DrugCode, _
                                      aFormFields("charge_description" & i.ToString()).DrugQuantity, _
                                      aFormFields("charge_description" & i.ToString()).DrugMeasurement)

                ' GetReasonCode writes into the ins1/ins2 fields through ByRef, and AddReasons
                ' reads those same fields. The two calls must therefore stay together and in this
                ' order for each line. GetReasonCode clears the codes, amounts and dates first so
                ' one line's adjustments are not sent with the next.
                If insurance_level <> "P" Then
                    GetReasonCode(aFormFields("charge_cpt" & i.ToString()).PaymentId, _
                                  aFormFields("charge_cpt" & i.ToString()).PaymentDetailId, _
                                  Me.ins1_reason_code_1, _
                                  Me.ins1_reason_code_2, _
                                  Me.ins1_reason_code_3, _
                                  Me.ins1_reason_code_4, _
                                  Me.ins1_adj_amt_1, _
                                  Me.ins1_adj_amt_2, _
                                  Me.ins1_adj_amt_3, _
                                  Me.ins1_adj_amt_4, _
                                  Me.ins1_group_code_1, _
                                  Me.ins1_group_code_2, _
                                  Me.ins1_group_code_3, _
                                  Me.ins1_group_code_4, _
                                  Me.ins2_reason_code_1, _
                                  Me.ins2_reason_code_2, _
                                  Me.ins2_reason_code_3, _
                                  Me.ins2_reason_code_4, _
                                  Me.ins2_adj_amt_1, _
                                  Me.ins2_adj_amt_2, _
                                  Me.ins2_adj_amt_3, _
                                  Me.ins2_adj_amt_4, _
                                  Me.ins2_group_code_1, _
                                  Me.ins2_group_code_2, _
                                  Me.ins2_group_code_3, _
                                  Me.ins2_group_code_4, _
                                  Me.ins1_adjudication_date, _
                                  Me.ins2_adjudication_date, _
                                  insurance_level)
                    ' Passes the modifiers without the description for the SVD composite.
                    AddReasons(submission_text, aFormFields("charge_cpt" & i.ToString()).Text, GetModifierSegment(GetMod("charge" & i.ToString() & "_mod", aFormFields), ""))
                End If
            End If
            i += 1
        End While

        Return submission_text

    End Function

    ''' <summary>
    ''' Formats one CAS segment from group, reason and amount. The amount uses Decimal.ToString, so
    ''' it prints with whatever scale the value carries, unlike the fixed 0.00 format used in SVD.
    ''' </summary>
    Public Function Reason(ByVal reason_code As String, ByVal amount As Decimal, ByVal group_code As String)
        Return "CAS*" & group_code & "*" & reason_code & "*" & amount.ToString() & "~"
    End Function

    ''' <summary>
    ''' Loads one service line's adjustment codes, amounts, group codes and adjudication dates for
    ''' the first and second payers into the ByRef arguments. It also loads the line's paid sums
    ''' into primary_paid_charge_amt and, for tertiary claims, secondary_paid_charge_amt. Every
    ''' output is cleared first, so a line with no detail row ends with empty codes, zero amounts
    ''' and the default Date.
    ''' </summary>
    Public Sub GetReasonCode(ByVal PaymentId As Integer, _
                             ByVal detailId As Integer, _
                             ByRef ins1ReasonCode1 As String, _
                             ByRef ins1ReasonCode2 As String, _
                             ByRef ins1ReasonCode3 As String, _
                             ByRef ins1ReasonCode4 As String, _
                             ByRef ins1AdjAmt1 As Decimal, _
                             ByRef ins1AdjAmt2 As Decimal, _
                             ByRef ins1AdjAmt3 As Decimal, _
                             ByRef ins1AdjAmt4 As Decimal, _
                             ByRef ins1GroupCode1 As String, _
                             ByRef ins1GroupCode2 As String, _
                             ByRef ins1GroupCode3 As String, _
                             ByRef ins1GroupCode4 As String, _
                             ByRef ins2ReasonCode1 As String, _
                             ByRef ins2ReasonCode2 As String, _
                             ByRef ins2ReasonCode3 As String, _
                             ByRef ins2ReasonCode4 As String, _
                             ByRef ins2AdjAmt1 As Decimal, _
                             ByRef ins2AdjAmt2 As Decimal, _
                             ByRef ins2AdjAmt3 As Decimal, _
                             ByRef ins2AdjAmt4 As Decimal, _
                             ByRef ins2GroupCode1 As String, _
                             ByRef ins2GroupCode2 As String, _
                             ByRef ins2GroupCode3 As String, _
                             ByRef ins2GroupCode4 As String, _
                             ByRef ins1AdjudicationDt As Date, _
                             ByRef ins2AdjudicationDt As Date, _
                             ByVal InsuranceLevel As String)

        ins1ReasonCode1 = Nothing
        ins1ReasonCode2 = Nothing
        ins1ReasonCode3 = Nothing
        ins1ReasonCode4 = Nothing
        ins1AdjAmt1 = Nothing
        ins1AdjAmt2 = Nothing
        ins1AdjAmt3 = Nothing
        ins1AdjAmt4 = Nothing
        Me.ins_paid_amount = Nothing
        ins1GroupCode1 = Nothing
        ins1GroupCode2 = Nothing
        ins1GroupCode3 = Nothing
        ins1GroupCode4 = Nothing

        ins2ReasonCode1 = Nothing
        ins2ReasonCode2 = Nothing
        ins2ReasonCode3 = Nothing
        ins2ReasonCode4 = Nothing
        ins2AdjAmt1 = Nothing
        ins2AdjAmt2 = Nothing
        ins2AdjAmt3 = Nothing
        ins2AdjAmt4 = Nothing
        ins2GroupCode1 = Nothing
        ins2GroupCode2 = Nothing
        ins2GroupCode3 = Nothing
        ins2GroupCode4 = Nothing
        ins1AdjudicationDt = Nothing
        ins2AdjudicationDt = Nothing

        Dim dr As SqlDataReader
        Dim sql As String = "SELECT ins1_adj_reason_code_1, ins1_adj_reason_code_2, " & _
                                        " ins1_adj_reason_code_3, ins1_adj_reason_code_4, ins1_adjudication_dt, " & _
                                        "ins1_adj_amt_1, ins1_adj_amt_2, ins1_adj_amt_3, ins1_adj_amt_4, ins1_adj_group_code_1, ins1_adj_group_code_2, ins1_adj_group_code_3, ins1_adj_group_code_4, ins2_adj_reason_code_1, ins2_adj_reason_code_2, " & _
                                        " ins2_adj_reason_code_3, ins2_adj_reason_code_4, ins2_adjudication_dt, " & _
                                        "ins2_adj_amt_1, " & _
                                        "ins2_adj_amt_2, ins2_adj_amt_3, ins2_adj_amt_4, ins2_adj_group_code_1, ins2_adj_group_code_2, ins2_adj_group_code_3, ins2_adj_group_code_4 " & _
                                        "FROM  patient_payment_detail " & _
                                        "WHERE payment_id = " & PaymentId.ToString & " and detail_id = " & detailId.ToString()

        ' When several rows match, the last one read supplies the values.
        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)
        While dr.Read()
            ins1ReasonCode1 = sNullToEmpty(dr("ins1_adj_reason_code_1"))
            ins1ReasonCode2 = sNullToEmpty(dr("ins1_adj_reason_code_2"))
            ins1ReasonCode3 = sNullToEmpty(dr("ins1_adj_reason_code_3"))
            ins1ReasonCode4 = sNullToEmpty(dr("ins1_adj_reason_code_4"))
            ins1AdjAmt1 = decNullToZero(dr("ins1_adj_amt_1"))
            ins1AdjAmt2 = decNullToZero(dr("ins1_adj_amt_2"))
            ins1AdjAmt3 = decNullToZero(dr("ins1_adj_amt_3"))
            ins1AdjAmt4 = decNullToZero(dr("ins1_adj_amt_4"))
            ins1GroupCode1 = sNullToEmpty(dr("ins1_adj_group_code_1"))
            ins1GroupCode2 = sNullToEmpty(dr("ins1_adj_group_code_2"))
            ins1GroupCode3 = sNullToEmpty(dr("ins1_adj_group_code_3"))
            ins1GroupCode4 = sNullToEmpty(dr("ins1_adj_group_code_4"))
            ins2ReasonCode1 = sNullToEmpty(dr("ins2_adj_reason_code_1"))
            ins2ReasonCode2 = sNullToEmpty(dr("ins2_adj_reason_code_2"))
            ins2ReasonCode3 = sNullToEmpty(dr("ins2_adj_reason_code_3"))
            ins2ReasonCode4 = sNullToEmpty(dr("ins2_adj_reason_code_4"))
            ins2AdjAmt1 = decNullToZero(dr("ins2_adj_amt_1"))
            ins2AdjAmt2 = decNullToZero(dr("ins2_adj_amt_2"))
            ins2AdjAmt3 = decNullToZero(dr("ins2_adj_amt_3"))
            ins2AdjAmt4 = decNullToZero(dr("ins2_adj_amt_4"))
            ins2GroupCode1 = sNullToEmpty(dr("ins2_adj_group_code_1"))
            ins2GroupCode2 = sNullToEmpty(dr("ins2_adj_group_code_2"))
            ins2GroupCode3 = sNullToEmpty(dr("ins2_adj_group_code_3"))
            ins2GroupCode4 = sNullToEmpty(dr("ins2_adj_group_code_4"))

            ' The dates given here are what AddReasons formats as yyyyMMdd in DTP573.
            ins1AdjudicationDt = dtNullToEmpty(dr("ins1_adjudication_dt"))
            ins2AdjudicationDt = dtNullToEmpty(dr("ins2_adjudication_dt"))
        End While
        dr.Close()
        ' SUM without GROUP BY always returns exactly one row, so primary_paid_charge_amt is
        ' reassigned on every call instead of keeping the previous line's value.
        sql = "SELECT sum(trans_amt) from insurance_payment_distribution where claim_id = " & sClaimId & " and trans_code = 'PrimInsPayment' and detail_id = " & detailId.ToString
        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()
            primary_paid_charge_amt = decNullToZero(dr(0))
        End While
        dr.Close()

        ' The second payer's paid sum is only needed for tertiary claims, where AddReasons writes
        ' a second SVD.
        If InsuranceLevel = "T" Then
            sql = "SELECT sum(trans_amt) from insurance_payment_distribution where claim_id = " & sClaimId & " and trans_code = 'SecInsPayment' and detail_id = " & detailId.ToString
            dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)
            While dr.Read()
                secondary_paid_charge_amt = decNullToZero(dr(0))
            End While
            dr.Close()

        End If

    End Sub

    ''' <summary>
    ''' Appends the line-level prior-payer adjudication. It writes an SVD with the payer id and paid
    ''' amount, one CAS per reason that is non-blank with a non-zero amount, and a DTP573
    ''' adjudication date. For tertiary claims the same block repeats for the secondary payer. It
    ''' reads the ins1 and ins2 fields that GetReasonCode has just filled. The SVD quantity is fixed
    ''' at 1.
    ''' </summary>
    Public Sub AddReasons(ByRef sSubmission As String, ByVal service_id As String, ByVal charge_modifiers As String)
        ' The paid amount prints with two decimals, so 40 becomes 40.00. The service code and the
        ' modifier suffix form the HC composite.
        sSubmission &= "SVD*" & primary_payer_id & "*" & primary_paid_charge_amt.ToString("0.00") & "*HC:" & service_id & charge_modifiers & "**1~"

        ' And in Visual Basic evaluates both sides. A reason with a zero amount, or an amount
        ' without a reason, gets no CAS.
        If ins1_reason_code_1 <> Nothing And ins1_adj_amt_1 <> 0 Then
            sSubmission &= Reason(Me.ins1_reason_code_1, Me.ins1_adj_amt_1, Me.ins1_group_code_1)
            iSegmentCount += 1
        End If

        If ins1_reason_code_2 <> Nothing And Me.ins1_adj_amt_2 <> 0 Then
            sSubmission &= Reason(Me.ins1_reason_code_2, Me.ins1_adj_amt_2, Me.ins1_group_code_2)
            iSegmentCount += 1
        End If

        If ins1_reason_code_3 <> Nothing And ins1_adj_amt_3 <> 0 Then
            sSubmission &= Reason(ins1_reason_code_3, Me.ins1_adj_amt_3, Me.ins1_group_code_3)
            iSegmentCount += 1
        End If

        If ins1_reason_code_4 <> Nothing And ins1_adj_amt_4 <> 0 Then
            sSubmission &= Reason(ins1_reason_code_4, Me.ins1_adj_amt_4, Me.ins1_group_code_4)
            iSegmentCount += 1
        End If

        ' The date is written even when no detail row was found, in which case it is the Date
        ' default that GetReasonCode set. The count of 2 covers the SVD and this DTP.
        sSubmission &= "DTP*573*D8*" & Me.ins1_adjudication_date.ToString("yyyyMMdd") & "~"
        iSegmentCount += 2

        If insurance_level = "T" Then
            sSubmission &= "SVD*" & secondary_payer_id & "*" & secondary_paid_charge_amt.ToString("0.00") & "*HC:" & service_id & charge_modifiers & "**1~"

            If ins2_reason_code_1 <> Nothing And ins2_adj_amt_1 <> 0 Then
                sSubmission &= Reason(ins2_reason_code_1, ins2_adj_amt_1, ins2_group_code_1)
                iSegmentCount += 1
            End If

            If ins2_reason_code_2 <> Nothing And ins2_adj_amt_2 <> 0 Then
                sSubmission &= Reason(ins2_reason_code_2, ins2_adj_amt_2, ins2_group_code_2)
                iSegmentCount += 1
            End If

            If ins2_reason_code_3 <> Nothing And ins2_adj_amt_3 <> 0 Then
                sSubmission &= Reason(ins2_reason_code_3, ins2_adj_amt_3, ins2_group_code_3)
                iSegmentCount += 1
            End If

            If ins2_reason_code_4 <> Nothing And ins2_adj_amt_4 <> 0 Then
                sSubmission &= Reason(ins2_reason_code_4, ins2_adj_amt_4, ins2_group_code_4)
                iSegmentCount += 1
            End If

            sSubmission &= "DTP*573*D8*" & Me.ins2_adjudication_date.ToString("yyyyMMdd") & "~"
            iSegmentCount += 2
        End If


    End Sub

    ''' <summary>
    ''' Builds a billing-provider, subscriber and payer block, with SBR01 S and the member id taken
    ''' from other_insurance_no. It returns empty when no other insurance number is set. Because it
    ''' calls the loop builders, it also advances iLoopCount and iSegmentCount.
    ''' </summary>
    Public Function SecondaryInsurance() As String
        If other_insurance_no = Nothing Then
            Return ""
        End If

        Dim second_ins As String
        second_ins = Loop_2010A_billing_provider() & Loop_2000B_subscriber("S", other_insurance_no) &
                     Loop_2010BB_payer_name()
        Return second_ins

    End Function

    ''' <summary>
    ''' Turns letter pointers into colon-joined numbers through PointerDeCoder; ABD, for example,
    ''' becomes 1:2:4. Characters outside A to Z give empty parts, so A1 gives 1: with nothing after
    ''' the colon. On any exception it shows the patient's name and rethrows, so Generate_Claim's
    ''' handler still sees the error.
    ''' </summary>
    Private Function GetPointerSegment(ByVal pointers As String) As String

        Dim pointer_value As String = ""

        Dim i As Integer = 0
        Try
            For Each pointer As Char In pointers
                If i = 0 Then
                    pointer_value &= PointerDeCoder(pointer)
                Else
                    pointer_value &= ":" & PointerDeCoder(pointer)
                End If
                i += 1
            Next
        Catch ex As Exception
            Windows.Forms.MessageBox.Show("Error getting diagnosis for: " & patient_last_name & ", " & patient_first_name)
            Throw
        End Try

        Return pointer_value

    End Function

    ''' <summary>
    ''' Builds one service line. It writes LX with the line number, SV1 with the procedure
    ''' composite, amount, units, place of service and diagnosis pointers, DTP472 with the service
    ''' date, and REF 6R with the line control number. An LIN and CTP drug pair is added only when
    ''' all three drug fields are filled.
    ''' </summary>
    Public Function Service(ByVal line As Integer, _
                            ByVal line_procedure_code As String, _
                            ByVal line_date_time_period_yy As String, _
                            ByVal line_date_time_period_mm As String, _
                            ByVal line_date_time_period_dd As String, _
                            ByVal line_item_control_number As String, _
                            ByVal monetary_amount_dollar As String, _
                            ByVal monetary_amount_cents As String, _
                            ByVal composite_diagnosis_code_pointer As String, _
                            ByVal days_or_units As String, _
                            ByVal place_of_service As String, _
                            ByVal charge_modifiers As String, _
                            ByVal drug_code As String, _
                            ByVal drug_quantity As String, _
                            ByVal drug_measurement As String)

        ' With this per-insurance flag, SV105 goes out empty while its separators stay, which
        ' keeps the pointers in SV107.
        If Me.bNoPlaceServiceSv1 Then
            place_of_service = ""
        End If

        ' Spaces are removed from the dollar and unit text, so 1 200 becomes 1200 before the cents
        ' are joined.
        monetary_amount_dollar = monetary_amount_dollar.Replace(" ", "")
        days_or_units = days_or_units.Replace(" ", "")

        service_line = "" & BREAK_LINE
        service_line &= "LX*" & line.ToString() & "~" & BREAK_LINE

        ' SV1 layout: HC with the code and modifiers, the amount, UN, the units, the place of
        ' service, an empty SV106, then the pointer list.
        service_line &= "SV1*HC:" & line_procedure_code & charge_modifiers & "*" & monetary_amount_dollar & monetary_amount_cents & "*UN*" & days_or_units &
                        "*" & place_of_service & "**" & GetPointerSegment(composite_diagnosis_code_pointer) & "~" & BREAK_LINE

        service_line &= "DTP*472*D8*" & line_date_time_period_yy & line_date_time_period_mm & line_date_time_period_dd & "~" & BREAK_LINE

        ' The same PaymentDetailId is what GetReasonCode uses to find this line's adjustments.
        service_line &= "REF*6R*" & line_item_control_number & "~" & BREAK_LINE

        iSegmentCount += 4

        ' In Visual Basic, a Nothing string compares equal to the empty string, so Nothing drug
        ' fields also suppress the pair.
        If drug_code <> "" And drug_quantity <> "" And drug_measurement <> "" Then
            service_line &= "LIN**N4*" & drug_code & "~" & BREAK_LINE
            service_line &= "CTP****" & drug_quantity & "*" & drug_measurement & "~" & BREAK_LINE
            iSegmentCount += 2
        End If

        Return service_line

    End Function

    ''' <summary>
    ''' Closes the transaction, group and interchange with SE (the running segment count), GE and
    ''' IEA. GE and IEA each carry count 1 and the shared control number, matching the single ST and
    ''' GS that Header writes.
    ''' </summary>
    Public Function Footer()
        Dim footer_text As String = "" & BREAK_LINE & "SE*" & iSegmentCount.ToString() & "*" & batch_id_buffered_with_zeroes & "~" & BREAK_LINE &
                               "GE*1*" & batch_id_buffered_with_zeroes & "~" & BREAK_LINE &
                               "IEA*1*" & batch_id_buffered_with_zeroes & "~" & BREAK_LINE
        Return footer_text
    End Function

    ''' <summary>
    ''' Writes the billing-provider HL and its segments: optional PRV taxonomy segments, NM1 85 as a
    ''' person or an organization, N3, N4 and the tax id REF. It records its HL number for the
    ''' subscriber loop to reference and sets bBillerIsPerson for the rendering-provider check.
    ''' </summary>
    Public Function Loop_2010A_billing_provider()
        ' The 5 covers HL, NM1, N3, N4 and REF; each PRV adds one more.
        iSegmentCount += 5

        HL_parent_id_prov = iLoopCount.ToString()
        billing_provider = "" & BREAK_LINE

        ' The child code is 1 because Submission always follows this loop with a subscriber HL.
        billing_provider &= "HL*" & iLoopCount.ToString() & "**20*1~" & BREAK_LINE

        Dim fed_id_qual As String = ""
        If tax_num_is_ssn = False Then
            fed_id_qual = "EI"
        Else
            fed_id_qual = "SY"
        End If

        ' Billing taxonomy goes here only when the insurance flag is on and the type is Billing;
        ' the Performing type goes through Loop_2310B_prv_segment. FacilityTaxonomy is checked
        ' separately, so both PRV segments can appear.
        If Me.bSendTaxonomy And Me.TaxonomyType = "Billing" And Me.ProviderTaxonomy <> "" Then
            billing_provider &= "PRV*BI*PXC*" & Me.ProviderTaxonomy & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        If Me.FacilityTaxonomy <> "" Then
            billing_provider &= "PRV*BI*PXC*" & Me.FacilityTaxonomy & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        ' The string code 1 or 2 is converted for the numeric comparison. A person gets last and
        ' first name; an organization gets the office name in NM103.
        If billing_provider_identification_code = 1 Then
            billing_provider &= "NM1*85*" & billing_provider_identification_code & "*" & billing_provider_last_name & "*" & billing_provider_first_name & "****XX*" & billing_provider_npi & "~" & BREAK_LINE
            Me.bBillerIsPerson = True
        ElseIf billing_provider_identification_code = 2 Then
            billing_provider &= "NM1*85*" & billing_provider_identification_code & "*" & billing_provider_office_name & "*****XX*" & billing_provider_npi & "~" & BREAK_LINE
        End If
        ' A blank suite drops N302 instead of sending an empty element.
        If billing_provider_suite = Nothing Then
            billing_provider &= "N3*" & billing_provider_address & "~" & BREAK_LINE
        Else
            billing_provider &= "N3*" & billing_provider_address & "*" & billing_provider_suite & "~" & BREAK_LINE
        End If
        billing_provider &= "N4*" & billing_provider_city & "*" & billing_provider_state & "*" & billing_provider_zip & "~" & BREAK_LINE
        billing_provider &= "REF*" & fed_id_qual & "*" & billing_provider_tax_id & "~" & BREAK_LINE

        ' Incremented after use, so the next HL loop gets the following number.
        iLoopCount += 1

        Return billing_provider

    End Function

    ''' <summary>
    ''' Writes the pay-to NM1 87 as an organization with no name, then N3 and N4 from the provider's
    ''' pay-to address. It is only called when GetPayToAddress found the provider's
    ''' pay_to_address_in_efile flag set.
    ''' </summary>
    Public Function Loop_2010AB_pay_to()

        iSegmentCount += 3
        PayTo = "" & BREAK_LINE
        PayTo &= "NM1*87*2~" & BREAK_LINE

        If PayToAddress2 = Nothing Then
            PayTo &= "N3*" & PayToAddress1 & "~" & BREAK_LINE
        Else
            PayTo &= "N3*" & PayToAddress1 & "*" & PayToAddress2 & "~" & BREAK_LINE
        End If
        PayTo &= "N4*" & PayToCity & "*" & PayToState & "*" & PayToZip & "~" & BREAK_LINE
        Return PayTo

    End Function

    ''' <summary>
    ''' Writes the subscriber HL under the current billing provider, then SBR, NM1 IL, N3, N4 and
    ''' usually DMG. type fills SBR01, and the group number and name fill SBR03 and SBR04, which
    ''' stay empty when those optional arguments are left out.
    ''' </summary>
    Public Function Loop_2000B_subscriber(ByVal type As String, ByVal policy_no As String, Optional ByVal group_no As String = "", Optional ByVal group_name As String = "")

        HL_parent_id_subs = iLoopCount.ToString()

        Dim patientSameAsSubscriber As String = "0"

        ' HL04 is 1 when a patient HL will follow, matching Loop_2000C_patient, which writes one
        ' only for claims that are not self-insured.
        If Not self_insured Then
            patientSameAsSubscriber = "1"
        End If

        subscriber = "" & BREAK_LINE

        subscriber &= "HL*" & iLoopCount.ToString() & "*" & HL_parent_id_prov & "*22*" & patientSameAsSubscriber & "~" & BREAK_LINE
        ' SBR02 is 18 for self and empty otherwise. SBR05 carries the Medicare type code and SBR09
        ' the payer type code.
        subscriber &= "SBR*" & type & "*" & GetRelationCode() & "*" & group_no & "*" & group_name & "*" & insurance_type_code & "****" & payer_type_code & "~" & BREAK_LINE

        subscriber &= "NM1*IL*1*" & subscriber_last_name & "*" & subscriber_first_name & "*" & subscriber_initial & "***MI*" & policy_no & "~" & BREAK_LINE

        If subscriber_address_line_2 = Nothing Then
            subscriber &= "N3*" & subscriber_address_line_1 & "~" & BREAK_LINE
        Else
            subscriber &= "N3*" & subscriber_address_line_1 & "*" & subscriber_address_line_2 & "~" & BREAK_LINE
        End If


        subscriber &= "N4*" & subscriber_city & "*" & subscriber_state & "*" & subscriber_zip & "~" & BREAK_LINE

        ' With the flag set and a patient who is not the subscriber, the subscriber DMG is left
        ' out and 5 segments are counted instead of 6.
        If Not self_insured And Me.bNoDMG2010baWhenNonSelf Then
            iSegmentCount += 5
        Else
            subscriber &= "DMG*D8*" & subscriber_date_of_birth & "*" & subscriber_sex & "~" & BREAK_LINE

            iSegmentCount += 6
        End If

        iLoopCount += 1

        Return subscriber

    End Function
    ''' <summary>
    ''' Gives 18 when the patient is the subscriber and empty otherwise, which leaves SBR02 blank.
    ''' </summary>
    Private Function GetRelationCode() As String

        If self_insured Then
            Return "18"
        End If

        Return ""

    End Function
    ''' <summary>
    ''' For claims that are not self-insured, writes the patient HL under the latest subscriber HL
    ''' with child code 0. It follows with PAT (the relation code), NM1 QC, N3, N4 and DMG, six
    ''' segments in all. Self-insured claims return nothing and use no HL number.
    ''' </summary>
    Public Function Loop_2000C_patient()

        If self_insured Then
            Return ""
        End If

        iSegmentCount += 6

        sPatient = "" & BREAK_LINE

        sPatient &= "HL*" & iLoopCount.ToString() & "*" & HL_parent_id_subs & "*23*0~" & BREAK_LINE
        sPatient &= "PAT*" & patient_relation_to_subscriber_code & "~" & BREAK_LINE

        sPatient &= "NM1*QC*1*" & patient_last_name & "*" & patient_first_name & "~" & BREAK_LINE

        If patient_address2 = Nothing Then
            sPatient &= "N3*" & patient_address & "~" & BREAK_LINE
        Else
            sPatient &= "N3*" & patient_address & "*" & patient_address2 & "~" & BREAK_LINE
        End If


        sPatient &= "N4*" & patient_city & "*" & patient_state & "*" & patient_zip & "~" & BREAK_LINE

        sPatient &= "DMG*D8*" & patient_date_of_birth & "*" & patient_sex & "~" & BREAK_LINE

        iLoopCount += 1

        Return sPatient

    End Function

    ''' <summary>
    ''' Writes the payer NM1 PR with the payer id, then its N3 and N4. When the billing provider has
    ''' a secondary id qualifier, a REF with that qualifier and id follows.
    ''' </summary>
    Public Function Loop_2010BB_payer_name()

        iSegmentCount += 3

        payer = "" & BREAK_LINE
        payer &= "NM1*PR*2*" & insurance_name & "*****PI*" & insurance_payer_id & "~" & BREAK_LINE

        If insurance_address2 = Nothing Then
            payer &= "N3*" & insurance_address & "~" & BREAK_LINE
        Else
            payer &= "N3*" & insurance_address & "*" & insurance_address2 & "~" & BREAK_LINE
        End If

        payer &= "N4*" & insurance_city & "*" & insurance_state & "*" & insurance_zip & "~" & BREAK_LINE

        If billing_provider_id_qual <> "" Then
            iSegmentCount += 1
            payer &= "REF*" & billing_provider_id_qual & "*" & billing_provider_qual & "~"
        End If

        Return payer

    End Function

    ''' <summary>
    ''' Returns 10 for indicator 0 and 9 for anything else, including a blank.
    ''' </summary>
    Private Function ICD_level(ByVal icd_ind As String) As Integer

        If icd_ind = "0" Then
            Return 10
        Else
            Return 9
        End If

    End Function

    ''' <summary>
    ''' Writes the CLM segment and the claim-level DTP, AMT, REF, CR2 and HI segments. charge_total
    ''' arrives as text and is converted to Decimal at the call. Its ToString, a dot and the cents
    ''' form CLM02, so 150 and 25 give 150.25. Parameters a to l are the twelve diagnosis codes for
    ''' the HI segment.
    ''' </summary>
    Public Function Loop_2300_claim_information(ByVal claim_no As String, _
                                                ByVal charge_total As Decimal, _
                                                ByVal charge_cents As String, _
                                                ByVal a As String, _
                                                ByVal b As String, _
                                                ByVal c As String, _
                                                ByVal d As String, _
                                                ByVal e As String, _
                                                ByVal f As String, _
                                                ByVal g As String, _
                                                ByVal h As String, _
                                                ByVal i As String, _
                                                ByVal j As String, _
                                                ByVal k As String, _
                                                ByVal l As String, _
                                                ByVal icd_ind As String, _
                                                ByVal ResubmissionCode As String, _
                                                ByVal OriginalReferenceNo As String, _
                                                ByVal aFormFields As Dictionary(Of String, FormFieldProps))


        ' The 2 covers CLM and HI; every optional segment below adds its own count.
        iSegmentCount += 2
        Dim claim_information As String

        Dim Accept_Assignment As String = ""
        Dim Release_Of_Information As String = ""
        Dim ResubmissionCodeFirstChar As String = "1"
        Dim Freq As String

        ' An accepted assignment gives A, otherwise C. Release of funds Y gives Y, otherwise N.
        If Me.bAcceptAssignment Then
            Accept_Assignment = "A"
        Else
            Accept_Assignment = "C"
        End If
        If Me.bReleaseFunds Then
            Release_Of_Information = "Y"
        Else
            Release_Of_Information = "N"
        End If

        ' Only 7 and 8 pass through as the claim frequency in CLM05; every other code, including a
        ' blank, becomes 1.
        If ResubmissionCode = "7" Then
            ResubmissionCodeFirstChar = "7"
        ElseIf ResubmissionCode = "8" Then
            ResubmissionCodeFirstChar = "8"
        End If

        Freq = ""
        ' Indicator 0 prefixes every HI qualifier with A, giving ABK and ABF. Indicator 9 or any
        ' other value leaves BK and BF.
        If icd_ind = "9" Then
            Freq = ""
        ElseIf icd_ind = "0" Then
            Freq = "A"
        End If

        claim_information = "" & BREAK_LINE
        ' With an auto accident, the related-causes element AA is added. When the accident state
        ' is known it follows as the fourth sub-element, written as AA::: and then the state.
        If Me.bAutoAccident Then
            claim_information &= "CLM*" & patient_acct_num & "*" & charge_total.ToString() & "." & charge_cents &
                                "***11:B:" & ResubmissionCodeFirstChar & "*Y*" & Accept_Assignment & "*" & Release_Of_Information & "*Y" & Me.PatientSigOnFile & "*AA"
            If Me.AutoAccidentState <> "" Then
                claim_information &= ":::" & Me.AutoAccidentState
            End If
            claim_information &= "~" & BREAK_LINE
        Else
            claim_information &= "CLM*" & patient_acct_num & "*" & charge_total.ToString() & "." & charge_cents &
                                "***11:B:" & ResubmissionCodeFirstChar & "*Y*" & Accept_Assignment & "*" & Release_Of_Information & "*Y" & Me.PatientSigOnFile & "~" & BREAK_LINE
        End If

        ' Each of the three dates is sent when its qualifier is set. Qualifier 431 with
        ' bDoNotSendOnsetDt, or 454 with bDoNotSendInitialDt for the third date, is sent only when
        ' the date matches no service line's from date.
        If accident_dt_qual <> Nothing Then
            If accident_dt_qual = "431" And Me.bDoNotSendOnsetDt Then
                If Not MatchDatesInClaim(accident_dt_yy & accident_dt_mm & accident_dt_dd, aFormFields) Then
                    claim_information &= "DTP*" & accident_dt_qual & "*D8*" & accident_dt_yy & accident_dt_mm & accident_dt_dd & "~"
                    iSegmentCount += 1
                End If
            Else
                claim_information &= "DTP*" & accident_dt_qual & "*D8*" & accident_dt_yy & accident_dt_mm & accident_dt_dd & "~"
                iSegmentCount += 1
            End If
        End If

        If other_qual <> Nothing Then
            If other_qual = "431" And Me.bDoNotSendOnsetDt Then
                If Not MatchDatesInClaim(other_dt_yy & other_dt_mm & other_dt_dd, aFormFields) Then
                    claim_information &= "DTP*" & other_qual & "*D8*" & other_dt_yy & other_dt_mm & other_dt_dd & "~"
                    iSegmentCount += 1
                End If
            Else
                claim_information &= "DTP*" & other_qual & "*D8*" & other_dt_yy & other_dt_mm & other_dt_dd & "~"
                iSegmentCount += 1
            End If
        End If

        If other_qual2 <> Nothing Then
            If other_qual2 = "454" And Me.bDoNotSendInitialDt Then
                If Not MatchDatesInClaim(other_dt2_yy & other_dt2_mm & other_dt2_dd, aFormFields) Then
                    claim_information &= "DTP*" & other_qual2 & "*D8*" & other_dt2_yy & other_dt2_mm & other_dt2_dd & "~"
                    iSegmentCount += 1
                End If
            Else
                claim_information &= "DTP*" & other_qual2 & "*D8*" & other_dt2_yy & other_dt2_mm & other_dt2_dd & "~"
                iSegmentCount += 1
            End If
        End If

        ' AMT F5 carries the amount returned by GetPatientPaymentAmt.
        If bIncludeAMTF5Segment Then
            Dim PtPayAmt As Decimal = GetPatientPaymentAmt()
            claim_information &= "AMT*F5*" & PtPayAmt.ToString() & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        If insurance_prior_authorization <> Nothing Then
            claim_information &= "REF*G1*" & insurance_prior_authorization & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        If clia_number <> Nothing Then
            claim_information &= "REF*X4*" & clia_number & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        ' The original-reference REF F8 only goes out for frequencies 7 and 8, and only when a
        ' number is given.
        If Not ResubmissionCodeFirstChar = "1" Then
            If OriginalReferenceNo <> "" Then
                claim_information &= "REF*F8*" & OriginalReferenceNo & "~" & BREAK_LINE
                iSegmentCount += 1
            End If
        End If

        ' CR2 carries the single-character condition code in its eighth element. It is sent only
        ' when the insurance flag is on and a code exists.
        If Me.bSendCR2Segment Then
            If Not Me.ConditionCode = "" Then
                claim_information &= "CR2********" & Me.ConditionCode & "~"
                iSegmentCount += 1
            End If
        End If

        ' The first diagnosis is always sent as the BK entry, even when blank. Codes b to l each
        ' add a BF entry only when non-blank, so a gap just shortens the list.
        claim_information &= "HI*" & Freq & "BK:" & a

        If b <> "" Then
            claim_information &= "*" & Freq & "BF:" & b & "" & BREAK_LINE
        End If

        If c <> "" Then
            claim_information &= "*" & Freq & "BF:" & c & "" & BREAK_LINE
        End If

        If d <> "" Then
            claim_information &= "*" & Freq & "BF:" & d & "" & BREAK_LINE
        End If

        If e <> "" Then
            claim_information &= "*" & Freq & "BF:" & e & "" & BREAK_LINE
        End If

        If f <> "" Then
            claim_information &= "*" & Freq & "BF:" & f & "" & BREAK_LINE
        End If

        If g <> "" Then
            claim_information &= "*" & Freq & "BF:" & g & "" & BREAK_LINE
        End If

        If h <> "" Then
            claim_information &= "*" & Freq & "BF:" & h & "" & BREAK_LINE
        End If

        If i <> "" Then
            claim_information &= "*" & Freq & "BF:" & i & "" & BREAK_LINE
        End If

        If j <> "" Then
            claim_information &= "*" & Freq & "BF:" & j & "" & BREAK_LINE
        End If

        If k <> "" Then
            claim_information &= "*" & Freq & "BF:" & k & "" & BREAK_LINE
        End If

        If l <> "" Then
            claim_information &= "*" & Freq & "BF:" & l & "" & BREAK_LINE
        End If

        claim_information &= "~"

        Return claim_information

    End Function

    ''' <summary>
    ''' Maps A to Z onto 1 to 26. Lowercase letters, digits and any other character return empty.
    ''' </summary>
    Public Function PointerDeCoder(ByVal chr As String)
        Select Case chr

            Case "A"
                Return "1"
            Case "B"
                Return "2"
            Case "C"
                Return "3"
            Case "D"
                Return "4"
            Case "E"
                Return "5"
            Case "F"
                Return "6"
            Case "G"
                Return "7"
            Case "H"
                Return "8"
            Case "I"
                Return "9"
            Case "J"
                Return "10"
            Case "K"
                Return "11"
            Case "L"
                Return "12"
            Case "M"
                Return "13"
            Case "N"
                Return "14"
            Case "O"
                Return "15"
            Case "P"
                Return "16"
            Case "Q"
                Return "17"
            Case "R"
                Return "18"
            Case "S"
                Return "19"
            Case "T"
                Return "20"
            Case "U"
                Return "21"
            Case "V"
                Return "22"
            Case "W"
                Return "23"
            Case "X"
                Return "24"
            Case "Y"
                Return "25"
            Case "Z"
                Return "26"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Writes the referring provider only when a referring NPI is present. It is a person NM1 with
    ''' qualifier DK when bUseDKRenderingProvider is set and DN otherwise. A REF follows when an
    ''' additional id exists, with refer_provider_lbl as its qualifier.
    ''' </summary>
    Public Function Loop_2310A_referring_provider(ByVal aFormFields As Dictionary(Of String, FormFieldProps))

        Dim referring_provider As String = ""

        If aFormFields("refer_provider_npi").Text <> Nothing Then

            iSegmentCount += 1
            If Me.bUseDKRenderingProvider Then
                referring_provider = "NM1*DK*1*" & aFormFields("refer_provider_last").Text & "*" & aFormFields("refer_provider_first").Text & "*" & _
                                              aFormFields("ref_provider_middle").Text & "***XX*" & aFormFields("refer_provider_npi").Text & "~"

            Else
                referring_provider = "NM1*DN*1*" & aFormFields("refer_provider_last").Text & "*" & aFormFields("refer_provider_first").Text & "*" & _
                                              aFormFields("ref_provider_middle").Text & "***XX*" & aFormFields("refer_provider_npi").Text & "~"

            End If

            If aFormFields("refer_provider_ein").Text <> Nothing Then
                iSegmentCount += 1
                referring_provider &= "REF*" & aFormFields("refer_provider_lbl").Text & "*" & aFormFields("refer_provider_ein").Text & "~"
            End If

        End If

        Return referring_provider

    End Function

    ''' <summary>
    ''' Writes the rendering provider from the first service line's provider fields. It is skipped
    ''' when the claim sends a supervising provider, or when the billing provider is the same person
    ''' by NPI; bForceNM1_82 overrides both skips.
    ''' </summary>
    Public Function Loop_2310B_rendering_provider(ByVal aFormFields As Dictionary(Of String, FormFieldProps))

        Dim rendering_provider As String = ""
        Dim rendering_prov_last_name As String = ""
        Dim rendering_prov_first_name As String = ""
        Dim rendering_prov_middle_name As String = ""

        If bSendSupervisingProvider And Not Me.bForceNM1_82 Then
            Return ""
        End If


        If aFormFields("charge_npi1").Text <> Nothing Then

            ' NPIs are compared after trimming. The skip applies only when the biller was written
            ' as a person in Loop_2010A_billing_provider.
            If Me.bBillerIsPerson And aFormFields("charge_npi1").Text.Trim = Me.billing_provider_npi.Trim And Not Me.bForceNM1_82 Then
                Return ""
            End If

            rendering_provider = "" & BREAK_LINE

            ' A person gets last, first and middle names. An organization, or a person while
            ' bNM1_82_as_facility is set, gets charge_prov_name in the organization layout.
            If Me.is_rend_prov_person And Not bNM1_82_as_facility Then
                iSegmentCount += 1
                rendering_provider &= "NM1*82*1*" & aFormFields("charge_prov_last").Text & "*" & aFormFields("charge_prov_first").Text & "*" & _
              aFormFields("charge_prov_mid").Text & "***XX*" & aFormFields("charge_npi1").Text & "~" & BREAK_LINE
            Else
                iSegmentCount += 1

                rendering_provider &= "NM1*82*2*" & aFormFields("charge_prov_name").Text & "*****XX*" & aFormFields("charge_npi1").Text & "~" & BREAK_LINE
            End If

            ' The REF needs both the qualifier (charge_qual_id1) and the id (charge_qual1).
            If ((aFormFields("charge_qual1").Text <> Nothing) And (aFormFields("charge_qual_id1").Text <> Nothing)) Then
                iSegmentCount += 1
                rendering_provider &= "REF*" & aFormFields("charge_qual_id1").Text & "*" & aFormFields("charge_qual1").Text & "~"
            End If

            Return rendering_provider
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' Adds PRV PE with the provider taxonomy when the insurance sends taxonomy with type
    ''' Performing. The Billing type is written in Loop_2010A_billing_provider instead, so at most
    ''' one of these two provider-taxonomy PRVs is written.
    ''' </summary>
    Public Function Loop_2310B_prv_segment(ByVal aFormFields As Dictionary(Of String, FormFieldProps))

        Dim rendering_provider_prv_segment As String = ""


        If Me.bSendTaxonomy And Me.TaxonomyType = "Performing" And Me.ProviderTaxonomy <> "" Then
            rendering_provider_prv_segment &= "PRV*PE*PXC*" & Me.ProviderTaxonomy & "~" & BREAK_LINE
            iSegmentCount += 1

        End If

        Return rendering_provider_prv_segment

    End Function

    ''' <summary>
    ''' Writes the service facility only when the insurance forces NM1 77. It sends the office's
    ''' name and NPI, then N3 and N4, and a REF when an other id exists, with office_qual_id as its
    ''' qualifier. Each segment is counted as it is added.
    ''' </summary>
    Public Function Loop_2310C_service_facility()

        If Not Me.bForceNM1_77 Then
            Return ""
        End If

        service_facility_location_name = "" & BREAK_LINE

        iSegmentCount += 1

        service_facility_location_name &= "NM1*77*2*" & service_facility_organization_name & "*****XX*" & service_location_npi_number & "~" & BREAK_LINE

        If service_location_address2 = Nothing Then
            iSegmentCount += 1
            service_facility_location_name &= "N3*" & service_location_address1 & "~" & BREAK_LINE
        Else
            iSegmentCount += 1
            service_facility_location_name &= "N3*" & service_location_address1 & "*" & service_location_address2 & "~" & BREAK_LINE
        End If
        iSegmentCount += 1
        service_facility_location_name &= "N4*" & service_location_city & "*" & service_location_state & "*" & service_location_zip & "~" & BREAK_LINE

        If service_location_commercial_number <> Nothing Then
            iSegmentCount += 1
            service_facility_location_name &= "REF*" & office_qual_id & "*" & service_location_commercial_number & "~" & BREAK_LINE
        End If
        Return service_facility_location_name

    End Function

    ''' <summary>
    ''' When supervising-provider sending is on, reports the first line's provider as a supervising
    ''' person in NM1 DQ. Combined with the rendering-provider skip, this moves that provider from
    ''' rendering to supervising.
    ''' </summary>
    Public Function Loop_2310D_supervising_provider(ByVal aFormFields As Dictionary(Of String, FormFieldProps))


        supervising_provider = "" & BREAK_LINE

        If Not bSendSupervisingProvider Then
            Return ""
        End If

        iSegmentCount += 1
        supervising_provider &= "NM1*DQ*1*" & aFormFields("charge_prov_last").Text & "*" & aFormFields("charge_prov_first").Text & "*" & _
                      aFormFields("charge_prov_mid").Text & "***XX*" & aFormFields("charge_npi1").Text & "~" & BREAK_LINE

        Return supervising_provider

    End Function

    ''' <summary>
    ''' Writes one prior-payer block for level P or S. It sends SBR with the prior subscriber's
    ''' relation, group number, group name and payer type, AMT D with what that payer paid on the
    ''' claim, and OI, then the other subscriber and payer names from Loop_2330A.
    ''' GetPriorSubscriberInfo also stores the payer id and paid amount for AddReasons.
    ''' </summary>
    Private Function Loop_2320_other_subscriber_information(ByVal InsuranceLevelToGet As String) As String

        Dim other_subscriber_information As String = ""
        Dim relation_code As String = ""

        previous_charge_total = 0

        previous_subscriber_first_name = ""
        previous_subscriber_last_name = ""
        previous_subscriber_mid_name = ""
        previous_subscriber_insured_no = ""
        previous_subscriber_address = ""
        previous_subscriber_city = ""
        previous_subscriber_state = ""
        previous_subscriber_zip = ""
        previous_insurance_name = ""
        previous_insurance_payer_id = ""
        previous_subscriber_group_no = ""
        previous_subscriber_group_name = ""

        GetPriorSubscriberInfo(InsuranceLevelToGet)

        ' Only a stored relation of Self gives 18; any other relation leaves SBR02 empty.
        If previous_subscriber_rel_to_patient = "Self" Then relation_code = "18"

        iSegmentCount += 3

        other_subscriber_information = BREAK_LINE
        other_subscriber_information &= "SBR*" & InsuranceLevelToGet & "*" & relation_code & "*" & previous_subscriber_group_no & "*" & previous_subscriber_group_name & "*****" & previous_insurance_payer_type & "~" & BREAK_LINE
        ' previous_charge_total is the claim's summed payment from that level, printed with two
        ' decimals, so 80 becomes 80.00.
        other_subscriber_information &= "AMT*D*" & previous_charge_total.ToString("0.00") & "~"
        other_subscriber_information &= "OI***Y***Y~"

        other_subscriber_information &= Loop_2330A_other_subscriber_information()

        Return other_subscriber_information

    End Function

    ''' <summary>
    ''' When the insurance asks for it, adds the secondary coverage to the claim as an SBR S block
    ''' with OI and the other subscriber and payer names, without an AMT. It returns nothing when
    ''' the secondary insurance lookup yields no payer type.
    ''' </summary>
    Private Function Loop_2330AB_Secondary_payer_in_primary_segment(ByVal aFormFields As Dictionary(Of String, FormFieldProps)) As String


        Dim other_secondary_information As String = ""
        Dim relation_code As String = ""

        If Not Me.bIncludeSecondaryWhenFilingPrimary Then
            Return ""
        End If

        previous_charge_total = 0

        previous_subscriber_first_name = ""
        previous_subscriber_last_name = ""
        previous_subscriber_mid_name = ""
        previous_subscriber_insured_no = ""
        previous_subscriber_address = ""
        previous_subscriber_city = ""
        previous_subscriber_state = ""
        previous_subscriber_zip = ""
        previous_insurance_name = ""
        previous_insurance_payer_id = ""
        previous_subscriber_group_no = ""
        previous_subscriber_group_name = ""
        ' Clearing the payer type first is what lets the empty check below tell that no secondary
        ' insurance row was found.
        previous_insurance_payer_type = ""

        GetPriorSubscriberInfo("S")

        If previous_subscriber_rel_to_patient = "Self" Then
            relation_code = "18"
        End If

        If previous_insurance_payer_type = "" Then
            Return ""
        End If

        iSegmentCount += 2

        other_secondary_information = BREAK_LINE
        other_secondary_information &= "SBR*S*" & relation_code & "*" & previous_subscriber_group_no & "*" & previous_subscriber_group_name & "*****" & previous_insurance_payer_type & "~" & BREAK_LINE
        other_secondary_information &= "OI***Y***Y~"

        other_secondary_information &= Loop_2330A_other_subscriber_information()

        Return other_secondary_information

    End Function

    ''' <summary>
    ''' Writes the prior subscriber's NM1 IL with member id, N3 and N4, then appends the prior
    ''' payer's NM1 PR. All values come from the latest GetPriorSubscriberInfo call.
    ''' </summary>
    Private Function Loop_2330A_other_subscriber_information() As String

        iSegmentCount += 3

        Dim other_subscriber_info As String = ""

        other_subscriber_info = BREAK_LINE
        other_subscriber_info &= "NM1*IL*1*" & previous_subscriber_last_name & "*" & previous_subscriber_first_name & "*" & previous_subscriber_mid_name & "***MI*" & previous_subscriber_insured_no & "~"

        If previous_subscriber_address2 = Nothing Then
            other_subscriber_info &= "N3*" & previous_subscriber_address & "~"
        Else
            other_subscriber_info &= "N3*" & previous_subscriber_address & "*" & previous_subscriber_address2 & "~" & BREAK_LINE
        End If
        other_subscriber_info &= "N4*" & previous_subscriber_city & "*" & previous_subscriber_state & "*" & previous_subscriber_zip & "~"
        other_subscriber_info &= Loop_2330B_other_payer_name()

        Return other_subscriber_info

    End Function

    ''' <summary>
    ''' Writes the prior payer as an organization with its payer id, counting one segment.
    ''' </summary>
    Private Function Loop_2330B_other_payer_name()

        iSegmentCount += 1

        Dim other_payer_name As String = ""
        other_payer_name = "NM1*PR*2*" & previous_insurance_name & "*****PI*" & previous_insurance_payer_id & "~"

        Return other_payer_name

    End Function

    ''' <summary>
    ''' Sets fixed header codes, then overwrites the configurable ones from the active clearinghouse
    ''' rows paired with billing settings. It cleans up the contact numbers and finally starts
    ''' edi_837P with Header's output. When several rows come back, the last row read wins.
    ''' </summary>
    Public Sub GetHeaderData()
        header_authorization_number = ""
        header_security_information = ""
        header_interchange_sender_id = "ZIRMED"
        functional_identifier_code = "HC"
        application_sender_code = "SUBMITTER_ID"
        responsible_agency_code = "X"
        version_release_industry_identification = "005010X222A1"
        hierarchical_structure_code = "0019"
        Dim dr As SqlDataReader
        Dim sql As String = "select a.authorization_number, a.application_receiver_code, a.interchange_receiver_id, " & _
                                     "a.application_sender_code, a.clearinghouse_name, a.test_mode, b.export_path, " & _
                                     "a.contact_name,  a.phone, a.ext, a.fax, a.email, a.user_name, a.password, " & _
                                     "a.interchange_sender_id, a.trim_trailing_spaces, a.no_leading_zeroes_batch "
        ' The two tables are listed without a join condition, so each clearinghouse row is paired
        ' with each billing-settings row.
        sql = sql & " from clearinghouses a, billing_settings b "
        sql = sql & " WHERE a.status = 'Active' "
        If Me.ClearinghouseId > 0 Then : sql = sql & " and clearinghouse_id = " & Me.ClearinghouseId.ToString : End If
        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()
            header_authorization_number = sNullToEmpty(dr("authorization_number"))
            application_receiver_code = sNullToEmpty(dr("application_receiver_code"))
            clearinghouse_name = sNullToEmpty(dr("clearinghouse_name"))
            application_sender_code = sNullToEmpty(dr("application_sender_code"))
            practice_contact_name = sNullToEmpty(dr("contact_name"))
            interchange_receiver_id = sNullToEmpty(dr("interchange_receiver_id"))
            exportPath = sNullToEmpty(dr("export_path"))
            contact_email = sNullToEmpty(dr("email"))
            contact_ext = sNullToEmpty(dr("ext"))
            contact_fax = sNullToEmpty(dr("fax"))
            user_name = sNullToEmpty(dr("user_name"))
            password = sNullToEmpty(dr("password"))
            interchange_sender_id = sNullToEmpty(dr("interchange_sender_id"))
            contact_phone = sNullToEmpty(dr("phone"))
            ' Test mode Y sends T in ISA15; anything else sends P.
            If sNullToEmpty(dr("test_mode")) = "Y" Then
                usage_indicator = "T"
            Else

                usage_indicator = "P"
            End If
            ' These two switches are only ever turned on here, never back off.
            If sNullToEmpty(dr("no_leading_zeroes_batch")) = "Y" Then : NoLeadingZeroesBatch = True : End If
            If sNullToEmpty(dr("trim_trailing_spaces")) = "Y" Then : TrimTrailingSpaces = True : End If

        End While
        dr.Close()

        ' Spaces, dashes and parentheses are stripped, so a number typed as (nnn) nnn-nnnn becomes
        ' ten bare digits for the PER segment.
        If contact_fax <> Nothing Then
            contact_fax = contact_fax.Replace(" ", "")
            contact_fax = contact_fax.Replace("-", "")
            contact_fax = contact_fax.Replace("(", "")
            contact_fax = contact_fax.Replace(")", "")
        End If

        If contact_phone <> Nothing Then
            contact_phone = contact_phone.Replace(" ", "")
            contact_phone = contact_phone.Replace("-", "")
            contact_phone = contact_phone.Replace("(", "")
            contact_phone = contact_phone.Replace(")", "")
        End If

        ' This assigns rather than appends, so it must be the first write to the buffer in a run.
        edi_837P = Header()

    End Sub

    Public Sub GetFooterData()
        edi_837P = edi_837P + Footer()
    End Sub

    Public Sub Generate837P(ByVal aFormFields As Dictionary(Of String, FormFieldProps))

        Dim edi_file = ""

    End Sub

    ''' <summary>
    ''' Writes the buffer to the export folder, records the batch and its claims, then reads the
    ''' billing settings. It uploads by FTP when automatic upload is set or a manual upload was
    ''' requested. Without a file name, one is built from the current date and time, in short or
    ''' long form depending on gClaimShortName.
    ''' </summary>
    Public Sub SaveTxt(ByVal claimsIds As ArrayList, ByVal claimData As ArrayList, Optional ByVal fileName As String = Nothing)

        Dim foopath As FileStream

        Dim tempFileName As Boolean = False

        If fileName = Nothing Then
            If gClaimShortName Then
                ' The short form is 837p followed by month, day, two-digit year, hours, minutes
                ' and seconds with no separators. The long form uses underscores and a four-digit
                ' year.
                fileName = "837p" & Date.Today.Month.ToString("00") & "" & Date.Today.Day.ToString("00") & "" & Date.Today.ToString("yy") & "" & TimeOfDay.Hour.ToString("00") & "" & TimeOfDay.Minute.ToString("00") & "" & TimeOfDay.Second.ToString("00") & ".txt"
            Else
                fileName = "file_edi_837p_" & Date.Today.Month.ToString("00") & "_" & Date.Today.Day.ToString("00") & "_" & Date.Today.Year().ToString() & "_" & TimeOfDay.Hour.ToString("00") & "_" & TimeOfDay.Minute.ToString("00") & "_" & TimeOfDay.Second.ToString("00") & ".txt"
            End If
            tempFileName = False
        Else
            tempFileName = True
        End If

        ' exportPath comes from GetHeaderData. File.Create overwrites any existing file of the
        ' same name.
        Dim sfilePathName As String = Me.exportPath & "\" & fileName
        foopath = File.Create(sfilePathName)

        ' GetBytes returns only the encoded text, so no byte-order mark is written even though the
        ' encoding is constructed to allow one.
        Dim str As Byte() = New UTF8Encoding(True).GetBytes(edi_837P)
        foopath.Write(str, 0, str.Length)
        foopath.Close()
        ' The database is updated only after the file is written, so a failed write leaves the
        ' claims unfiled.
        InsertIntoSubmittedEdiFile(claimsIds, fileName)

        ' Also sets sLocalFile, the path the upload reads, from the export path of billing
        ' settings row 1.
        GetBillingSettings(fileName)

        If bAutoFTP Or bManualFTP Then
            GetFTPCredentials()
            If ValidateFTP() Then
                Me.ConnectAndSubmit(fileName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds the batch row keyed by iNewKey, the key Header used for the control numbers. Then, for
    ''' each claim id, it adds a submitted_claim row and sets the claim to Filed. Single quotes in
    ''' the file name are doubled for the SQL literal.
    ''' </summary>
    Public Sub InsertIntoSubmittedEdiFile(ByVal claimsIds As ArrayList, ByVal fileName As String)

        Dim edi_submit As String = "INSERT INTO submitted_edi_file (batch_id, batch_name, row_version, create_dt, update_dt, total_claims) VALUES(" &
                                   iNewKey.ToString() & ", '" & fileName.Replace("'", "''") & "', 1, dbo.offsetdate(" & gTimeOffset.ToString() & "), dbo.offsetdate(" & gTimeOffset.ToString() & "), " & Me.total_claims.ToString & ")"
        dbh.ExecuteNonQuery(gDBConnection1, CommandType.Text, edi_submit)

        ' For Each converts each claimsIds item to Integer.
        For Each thisClaimId As Integer In claimsIds

            InsertIntoSubmittedClaim(iNewKey, thisClaimId)
            UpdateClaim(thisClaimId)

        Next

    End Sub

    ''' <summary>
    ''' Marks one claim Filed, with dbo.offsetdate applied to gTimeOffset as the filed date.
    ''' </summary>
    Public Sub UpdateClaim(ByVal claimId As Integer)

        Dim sql As String = "UPDATE patient_claims SET status = 'Filed', filed_dt = dbo.offsetdate(" & gTimeOffset.ToString() & ")  WHERE claim_id = " & claimId.ToString
        dbh.ExecuteNonQuery(gDBConnection1, CommandType.Text, sql)

    End Sub

    ''' <summary>
    ''' Takes a new key from GetKey for each link row.
    ''' </summary>
    Public Sub InsertIntoSubmittedClaim(ByVal submittedEdiFileId As Integer, ByVal claimId As Integer)

        Dim submitted_claim_id As Integer = GetKey("submitted_claim", "submitted_claim_id")

        Dim submitted_claim As String = "INSERT INTO submitted_claim (submitted_claim_id, batch_id, claim_id) " &
                                   "VALUES(" & submitted_claim_id.ToString & ", " & submittedEdiFileId.ToString & ", " & claimId.ToString & ")"

        dbh.ExecuteNonQuery(gDBConnection1, CommandType.Text, submitted_claim)

    End Sub
    ''' <summary>
    ''' Fails with a message when any setting is blank. In Visual Basic an empty string equals
    ''' Nothing, and an Integer 0 also equals Nothing, so a missing port fails the check.
    ''' </summary>
    Public Function ValidateFTP() As Boolean
        If Me.sFTPHostName = Nothing Or Me.iFTPPort = Nothing Or _
               Me.sFTPPassword = Nothing Or Me.sFTPUserName = Nothing Or _
               Me.sFTPRemotePath = Nothing Or Me.sLocalFile = Nothing Then
            MsgBox("Failed validation.")
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Reads the active clearinghouses, only the one with ClearinghouseId when it is set; the last
    ''' row read supplies the FTP settings.
    ''' </summary>
    Public Sub GetFTPCredentials()
        Dim dr As SqlDataReader
        Dim sql As String = "SELECT a.ftp_user, a.ftp_password, a.ftp_port, " & _
                                        "a.ftp_site, a.ftp_remote_path, a.export_folder FROM clearinghouses a " & _
                                        "WHERE a.status = 'Active'"
        ' The parameter is passed either way, but it only takes effect when this filter clause is
        ' added.
        If Me.ClearinghouseId > 0 Then sql &= " and a.clearinghouse_id = @ClearinghouseId"
        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql, New SqlParameter("@ClearinghouseId", Me.ClearinghouseId))

        While dr.Read()
            Me.sFTPHostName = sNullToEmpty(dr("ftp_site"))
            Me.iFTPPort = intNullToEmpty(dr("ftp_port"))
            Me.sFTPPassword = sNullToEmpty(dr("ftp_password"))
            Me.sFTPUserName = sNullToEmpty(dr("ftp_user"))
            Me.sFTPRemotePath = sNullToEmpty(dr("ftp_remote_path"))
        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Reads the retention days, the automatic-upload switch and the export path from billing
    ''' settings row 1. sLocalFile becomes that path plus the file name.
    ''' </summary>
    Public Sub GetBillingSettings(ByVal file_name As String)

        Dim dr As SqlDataReader
        Dim sql As String = "SELECT a.export_path, a.auto_ftp, a.days_to_keep " & _
                            "FROM billing_settings a WHERE billing_settings_id = 1"
        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()
            Me.days_to_keep = intNullToEmpty(dr("days_to_keep"))
            Me.sLocalFile = sNullToEmpty(dr("export_path")) & "\" & file_name
            If sNullToEmpty(dr("auto_ftp")) = "Y" Then
                Me.bAutoFTP = True
            Else
                Me.bAutoFTP = False
            End If
        End While
        dr.Close()
    End Sub

    ''' <summary>
    ''' Uploads sLocalFile to the remote folder over a secure passive connection in ASCII mode, with
    ''' a 15 second timeout, and shows a message for each outcome. It returns False only when the
    ''' connection fails; a failed upload still returns True after disconnecting.
    ''' </summary>
    Public Function ConnectAndSubmit(ByVal file_name As String) As Boolean
        ftpClient.Initialize("YOUR_SOCKETTOOLS_LICENSE_KEY")
        Dim local As String = Me.sLocalFile
        Dim remote As String = Me.sFTPRemotePath & "/" & file_name

        ' A blank local path only shows a message; the method still goes on to connect.
        If Len(local) = 0 Then
            MsgBox("Please enter the file name", MsgBoxStyle.Information)
        End If

        Me.ftpClient.HostName = Me.sFTPHostName
        Me.ftpClient.RemotePort = Me.iFTPPort
        Me.ftpClient.UserName = Me.sFTPUserName
        Me.ftpClient.Password = Me.sFTPPassword
        Me.ftpClient.Passive = True
        Me.ftpClient.Secure = True
        Me.ftpClient.FileType = FtpClient.FtpFileType.fileTypeAscii
        Me.ftpClient.Timeout = 15

        If Not Me.ftpClient.Connect() Then
            MsgBox(ftpClient.LastErrorString, MsgBoxStyle.Exclamation)
            Return False
        End If

        If Me.ftpClient.PutFile(local, remote) Then
            MsgBox("Upload completed successfully", MsgBoxStyle.Information)
        Else
            MsgBox(ftpClient.LastErrorString, MsgBoxStyle.Exclamation)
        End If

        ftpClient.Disconnect()
        Return True
    End Function

    ''' <summary>
    ''' Deletes exactly the file at path; FileSystem.DeleteFile throws if the file does not exist.
    ''' </summary>
    Public Sub DeleteOldFiles(ByVal path As String)
        My.Computer.FileSystem.DeleteFile(path)
    End Sub

    ''' <summary>
    ''' Maps a stored qualifier description to its two-character code for ISA05 or ISA07. The text
    ''' must match exactly; anything else returns empty.
    ''' </summary>
    Public Function GetIDQualifier(ByVal desc As String) As String

        Select Case desc

            Case "Duns(Dun & BradStreet)"
                Return "01"
            Case "Duns Plus Suffix"
                Return "14"
            Case "Health Industry Number (HIN)"
                Return "20"
            Case "Carrier Number"
                Return "27"
            Case "Fiscal Intermediary Number"
                Return "28"
            Case "Medicare Provider and Supplier Number"
                Return "29"
            Case "U.S Federal Tax Number"
                Return "30"
            Case "National Assoc Of Insurance Company (NAIC)"
                Return "33"
            Case "Mutually Defined"
                Return "ZZ"
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Loads a prior payer's subscriber and payer details for level P or S from the claim's case,
    ''' then that payer's payment total on the claim. Level S reads the case columns with suffix 2
    ''' (insured_id2, insurance_id2 and so on) and sums SecInsPayment. Level P reads the unsuffixed
    ''' columns and sums PrimInsPayment. Results go into the previous_* fields and into the primary
    ''' or secondary payer id and paid amount.
    ''' </summary>
    Private Sub GetPriorSubscriberInfo(ByVal InsuranceLevelToGet As String)

        Dim dr As SqlDataReader
        Dim InsuranceLevel As String = ""
        Dim relation_to_patient As String = ""
        Dim RelationCode As String = ""
        Dim InsuredType As String = ""
        Dim PrevSubPatientId As Integer
        Dim InsuredNo As String
        Dim GroupNo As String
        Dim GroupName As String
        Dim PrevSubPatientInsuranceId As Integer
        Dim sql As String
        Dim PaymentTransCode As String = "PrimInsPayment"

        previous_charge_total = 0

        previous_subscriber_first_name = ""
        previous_subscriber_last_name = ""
        previous_subscriber_mid_name = ""
        previous_subscriber_address = ""
        previous_subscriber_address2 = ""
        previous_subscriber_city = ""
        previous_subscriber_state = ""
        previous_subscriber_zip = ""
        previous_subscriber_insured_no = ""
        previous_subscriber_group_no = ""
        previous_subscriber_group_name = ""

        previous_insurance_name = ""
        previous_insurance_payer_id = ""

        If InsuranceLevelToGet = "S" Then
            InsuranceLevel = "2"
            PaymentTransCode = "SecInsPayment"
        End If
        sql = "SELECT insur_rel_to_patient" & InsuranceLevel & ", insured_type" & InsuranceLevel & ", insured_id" & InsuranceLevel & ", insurance_id" & InsuranceLevel & ""
        sql &= " ,insur_policy_no" & InsuranceLevel & " policy_no, insur_group_no" & InsuranceLevel & " group_no, insur_group_name" & InsuranceLevel & " group_name "
        sql &= " from cases where patient_id = " & Me.sPatientId & " and case_id = " & Me.sCaseId

        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()
            relation_to_patient = sNullToEmpty(dr("insur_rel_to_patient" & InsuranceLevel))
            InsuredType = sNullToEmpty(dr("insured_type" & InsuranceLevel))
            PrevSubPatientId = intNullToEmpty(dr("insured_id" & InsuranceLevel))
            InsuredNo = sNullToEmpty(dr("policy_no"))
            GroupNo = sNullToEmpty(dr("group_no"))
            GroupName = sNullToEmpty(dr("group_name"))
            PrevSubPatientInsuranceId = intNullToEmpty(dr("insurance_id" & InsuranceLevel))
        End While
        dr.Close()

        Me.previous_subscriber_rel_to_patient = relation_to_patient

        ' For a Self relation, the patient's own name and address are used with the case's policy
        ' and group. Otherwise the insured is read from the patient table, or from the guarantor
        ' table when insured_type is NonPatient.
        If relation_to_patient = "Self" Then
            previous_subscriber_first_name = Me.patient_first_name
            previous_subscriber_last_name = Me.patient_last_name
            previous_subscriber_mid_name = ""
            previous_subscriber_address = Me.patient_address
            previous_subscriber_address2 = Me.patient_address2
            previous_subscriber_city = Me.patient_city
            previous_subscriber_state = Me.patient_state
            previous_subscriber_zip = Me.patient_zip
            previous_subscriber_insured_no = InsuredNo
            previous_subscriber_group_no = GroupNo
            previous_subscriber_group_name = GroupName
        Else
            sql = "select p.last_name + ' ' + p.first_name insured_name, p.address_1, " & _
                             "p.address_2, p.city, p.state, p.zip, p.date_of_birth, p.phone_1, p.sex, " & _
                             "p.first_name, p.last_name, p.middle_initial, " & _
                                      "c.insur_policy_no" & InsuranceLevel & _
                                      " policy_no, c.insur_group_no" & InsuranceLevel &
                                      " group_no, c.insur_group_name" & InsuranceLevel &
                                      " group_name from patient p, cases c where c.case_id = " &
                                      Me.sCaseId & " and c.patient_id= " & Me.sPatientId _
                                      & " And c.insured_id" & InsuranceLevel & "=p.patient_id"

            If InsuredType = "NonPatient" Then
                sql = "select p.last_name + ' ' + p.first_name insured_name, p.address_1, " &
                     "p.address_2, p.city, p.state, p.zip, p.date_of_birth, p.phone_1, p.sex, " &
                     "p.first_name, p.last_name, p.middle_initial, " &
                              " p.insur_policy_no policy_no, p.insur_group_no group_no, p.insur_group_name group_name from guarantor p where p.guarantor_id = " &
                              PrevSubPatientId.ToString()
            End If

            dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

            While dr.Read()
                previous_subscriber_first_name = sNullToEmpty(dr("first_name"))
                previous_subscriber_last_name = sNullToEmpty(dr("last_name"))
                previous_subscriber_mid_name = sNullToEmpty(dr("middle_initial"))
                ' The middle name is cut to one uppercase letter, so lee becomes L.
                If previous_subscriber_mid_name <> "" Then
                    previous_subscriber_mid_name = previous_subscriber_mid_name.Substring(0, 1).ToUpper
                End If
                previous_subscriber_address = sNullToEmpty(dr("address_1"))
                previous_subscriber_address2 = sNullToEmpty(dr("address_2"))
                previous_subscriber_city = sNullToEmpty(dr("city"))
                previous_subscriber_state = sNullToEmpty(dr("state"))
                previous_subscriber_zip = sNullToEmpty(dr("zip"))
                previous_subscriber_insured_no = sNullToEmpty(dr("policy_no"))
                previous_subscriber_group_no = sNullToEmpty(dr("group_no"))
                previous_subscriber_group_name = sNullToEmpty(dr("group_name"))
            End While
            dr.Close()

        End If

        sql = "SELECT name, payer_id, payer_type "
        sql &= " from insurance where insurance_id = " & PrevSubPatientInsuranceId.ToString()
        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()

            previous_insurance_name = sNullToEmpty(dr("name"))
            previous_insurance_payer_id = sNullToEmpty(dr("payer_id"))
            previous_insurance_payer_type = sNullToEmpty(dr("payer_type"))
        End While
        dr.Close()

        ' Sums every payment of that level on the whole claim, not per line. SUM always returns
        ' one row, so the total is reassigned even when the claim has no such payments.
        sql = "SELECT sum(trans_amt) from insurance_payment_distribution where claim_id = " & sClaimId & " and trans_code = '" & PaymentTransCode & "'"


        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()
            previous_charge_total = decNullToZero(dr(0))
        End While
        dr.Close()

        ' Any level other than P stores into the secondary fields.
        If InsuranceLevelToGet = "P" Then
            primary_payer_id = Me.previous_insurance_payer_id.ToString()
            primary_paid_amt = previous_charge_total.ToString("0.00")
        Else
            secondary_payer_id = Me.previous_insurance_payer_id.ToString()
            secondary_paid_amt = previous_charge_total.ToString("0.00")
        End If

    End Sub

    ''' <summary>
    ''' Reads the e-file switches of the claim's insurance by joining patient_claims to insurance;
    ''' each Y column sets its flag True and any other value sets it False. It also loads the
    ''' facility taxonomy, the allowed-amount profile and the insurance id that GetPatientPaymentAmt
    ''' uses.
    ''' </summary>
    Private Sub GetAdditionalInsuranceFlags(ByVal sClaimId As String)

        Dim dr As SqlDataReader
        Dim sql As String = "select efile_taxonomy, efile_taxonomy_type, efile_supervising_provider, " & _
                            "efile_cr2_segment, efile_force_nm1_77,efile_force_nm1_82,efile_nm1_82_as_facility, " & _
                            "efile_include_secondary, use_dk_rendering_provider, do_not_send_onset_dt, " & _
                            "do_not_send_initial_dt, facility_taxonomy, " & _
                            "no_place_service_sv1, no_dmg_2010ba_when_non_self, efile_amt_f5_segment, allowed_profile_id, a.insurance_id" & _
                            " from patient_claims a, insurance b " & _
                            "where claim_id = " & sClaimId & " and a.insurance_id = b.insurance_id "

        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()
            If sNullToEmpty(dr("efile_taxonomy")) = "Y" Then
                Me.bSendTaxonomy = True
            Else
                Me.bSendTaxonomy = False
            End If
            Me.TaxonomyType = sNullToEmpty(dr("efile_taxonomy_type"))
            If sNullToEmpty(dr("efile_supervising_provider")) = "Y" Then
                Me.bSendSupervisingProvider = True
            Else
                Me.bSendSupervisingProvider = False
            End If
            If sNullToEmpty(dr("efile_cr2_segment")) = "Y" Then
                Me.bSendCR2Segment = True
            Else
                Me.bSendCR2Segment = False
            End If
            If sNullToEmpty(dr("efile_force_nm1_77")) = "Y" Then
                Me.bForceNM1_77 = True
            Else
                Me.bForceNM1_77 = False
            End If
            If sNullToEmpty(dr("efile_force_nm1_82")) = "Y" Then
                Me.bForceNM1_82 = True
            Else
                Me.bForceNM1_82 = False
            End If
            If sNullToEmpty(dr("efile_nm1_82_as_facility")) = "Y" Then
                Me.bNM1_82_as_facility = True
            Else
                Me.bNM1_82_as_facility = False
            End If
            If sNullToEmpty(dr("efile_include_secondary")) = "Y" Then
                Me.bIncludeSecondaryWhenFilingPrimary = True
            Else
                Me.bIncludeSecondaryWhenFilingPrimary = False
            End If

            If sNullToEmpty(dr("use_dk_rendering_provider")) = "Y" Then
                Me.bUseDKRenderingProvider = True
            Else
                Me.bUseDKRenderingProvider = False
            End If

            If sNullToEmpty(dr("do_not_send_onset_dt")) = "Y" Then
                Me.bDoNotSendOnsetDt = True
            Else
                Me.bDoNotSendOnsetDt = False
            End If

            If sNullToEmpty(dr("do_not_send_initial_dt")) = "Y" Then
                Me.bDoNotSendInitialDt = True
            Else
                Me.bDoNotSendInitialDt = False
            End If

            If sNullToEmpty(dr("no_place_service_sv1")) = "Y" Then
                Me.bNoPlaceServiceSv1 = True
            Else
                Me.bNoPlaceServiceSv1 = False
            End If

            If sNullToEmpty(dr("no_dmg_2010ba_when_non_self")) = "Y" Then
                Me.bNoDMG2010baWhenNonSelf = True
            Else
                Me.bNoDMG2010baWhenNonSelf = False
            End If

            Me.FacilityTaxonomy = sNullToEmpty(dr("facility_taxonomy"))

            If sNullToEmpty(dr("efile_amt_f5_segment")) = "Y" Then
                Me.bIncludeAMTF5Segment = True
            Else
                Me.bIncludeAMTF5Segment = False
            End If

            Me.AllowedProfileId = intNullToEmpty(dr("allowed_profile_id"))
            Me.ClaimInsuranceId = intNullToEmpty(dr("insurance_id"))

        End While
        dr.Close()

    End Sub

    ''' <summary>
    ''' Loads the provider's address as the pay-to address when its pay_to_address_in_efile flag is
    ''' Y.
    ''' </summary>
    Private Sub GetPayToAddress()

        Dim dr As SqlDataReader
        Dim sql As String = "select address1, address2, city, state, zip, pay_to_address_in_efile " & _
                            "from providers where provider_id = " & Me.ProviderId
        ' Cleared first, so a provider without the flag, or without a row, does not inherit the
        ' previous claim's Y.
        Me.UsePayToAddress = ""
        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()
            If sNullToEmpty(dr("pay_to_address_in_efile")) = "Y" Then
                Me.UsePayToAddress = "Y"
                Me.PayToAddress1 = sNullToEmpty(dr("address1"))
                Me.PayToAddress2 = sNullToEmpty(dr("address2"))
                Me.PayToCity = sNullToEmpty(dr("city"))
                Me.PayToState = sNullToEmpty(dr("state"))
                Me.PayToZip = sNullToEmpty(dr("zip"))
            End If
        End While
        dr.Close()

    End Sub

    ''' <summary>
    ''' Keeps only the first character, so AB gives A; an empty code stays empty.
    ''' </summary>
    Private Function GetConditionCode(ByVal Condition As String) As String
        Dim SingleCondition As String = ""

        If Condition <> "" Then
            SingleCondition = Condition.Substring(0, 1)
        End If

        Return SingleCondition

    End Function

    ''' <summary>
    ''' Returns True when any of the 48 lines has a from date equal to DateToMatch. Each line's date
    ''' is built as 20 plus its two-digit year, then month and day, so DateToMatch must carry a
    ''' four-digit year to match.
    ''' </summary>
    Private Function MatchDatesInClaim(ByVal DateToMatch As String, ByVal aFormFields As Dictionary(Of String, FormFieldProps)) As Boolean
        Dim i As Integer = 1
        Dim match As Boolean

        While i <= 48

            If aFormFields("charge_from_dt_yy" & i.ToString()).Text <> Nothing Then
                If DateToMatch = "20" & aFormFields("charge_from_dt_yy" & i.ToString()).Text & aFormFields("charge_from_dt_mm" & i.ToString()).Text & _
                   aFormFields("charge_from_dt_dd" & i.ToString()).Text Then
                    match = True
                End If
            End If

            i += 1
        End While

        Return match

    End Function

    ''' <summary>
    ''' Sums total_amt over this claim's payment details whose procedure is a Billing code filed to
    ''' insurance, and returns that sum for AMT F5. Alongside, it adds up the insurance's patient
    ''' copay per procedure and, when an allowed-amount profile is set, each procedure's allowed
    ''' amount.
    ''' </summary>
    Private Function GetPatientPaymentAmt() As Decimal

        Dim dr As SqlDataReader
        Dim sql As String = "select c.payment_id, c.detail_id, c.cpt_code_id, total_amt, m.patient_copay "
        sql &= " from patient_claims_payments a, patient_payment b, patient_payment_detail c, cpt_codes d "
        sql &= " left outer join insurance_modifiers m on m.cpt_code_id = d.cpt_code_id and m.insurance_id = " & Me.ClaimInsuranceId.ToString()
        sql &= " where a.claim_id = " & Me.sClaimId & " and a.payment_id = b.payment_id and b.payment_id = c.payment_id "
        sql &= " and c.cpt_code_id = d.cpt_code_id and d.type = 'Billing' and d.file_to_insurance = 'Y'"

        Dim total_charge_amt As Decimal
        Dim total_patient_copay As Decimal
        Dim total_allowed_amt As Decimal
        Dim det_id As Integer
        Dim cpt_code_id As Integer
        Dim pay_id As Integer

        dr = swdb.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)

        While dr.Read()
            pay_id = intNullToEmpty(dr("payment_id"))
            det_id = intNullToEmpty(dr("detail_id"))
            cpt_code_id = intNullToEmpty(dr("cpt_code_id"))
            total_charge_amt += decNullToZero(dr("total_amt"))
            total_patient_copay += decNullToZero(dr("patient_copay"))

            Dim sql2 As String
            ' if allowed amt profile
            If Me.AllowedProfileId > 0 Then
                ' get allowed amt
                sql2 = "select allowed_amt from allowed_profiles_cpt_amt where allowed_profile_id = " & Me.AllowedProfileId.ToString()
                sql2 &= " and cpt_code_id = " & cpt_code_id.ToString()
                ' Uses the second connection because the outer reader on gDBConnection1 is still
                ' open while this query runs.
                Dim dr2 As SqlDataReader = swdb.dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sql2)
                If dr2.Read Then
                    total_allowed_amt += decNullToZero(dr2("allowed_amt"))
                End If
                dr2.Close()
            End If
        End While
        dr.Close()

        Return total_charge_amt

    End Function

End Class
