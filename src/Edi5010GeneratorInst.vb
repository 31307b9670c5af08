' Builds one X12 837 institutional claim file (005010X223A2) from a list of claims, each a
' dictionary of form fields. It saves the file to the export folder, records the batch, marks the
' claims filed and can upload the file by FTP. Generate_Claim fixes the order: GetHeaderData
' starts edi_837P with the envelope, Practice adds submitter and receiver, GetSubmissionData
' appends one Submission per claim, GetFooterData closes the envelopes and SaveTxt stores and
' sends. Claim values live in instance fields that each claim overwrites. The shared counters
' iSegmentCount and iLoopCount advance inside every builder, so builders must run in file order
' and count exactly what they emit.
Imports melralin.solutions.globals
Imports melralin.solutions.swdbhelper

Public Class Edi5010GeneratorInst

    ''' <summary>
    ''' GetHeaderData fills these from the active clearinghouse row. Header pads user_name and
    ''' password to ten characters for ISA02 and ISA04. It also passes both interchange ids through
    ''' GetIDQualifier to get ISA05 and ISA07.
    ''' </summary>
    Private user_name, password, interchange_receiver_id, interchange_sender_id As String
    ''' <summary>
    ''' Default only; Header replaces it with a new key from the submitted_edi_file sequence before
    ''' any control number is built.
    ''' </summary>
    Private batch_id As String = "000000248"
    ''' <summary>
    ''' Filler for ISA02 or ISA04 when no user name or password is configured, because those ISA
    ''' elements are fixed at ten characters.
    ''' </summary>
    Private ten_spaces As String = "          "
    ''' <summary>
    ''' Rebuilt per claim in GetSubmissionData with four entries each, one per modifier box of
    ''' charge lines one to six; an empty box stays in the list as an empty string.
    ''' </summary>
    Private charge1_mod, charge2_mod, charge3_mod, charge4_mod, charge5_mod, charge6_mod As List(Of String) 'hold modifiers
    Private patient_acct_num As String
    ''' <summary>
    ''' HL number of the current claim's billing provider loop. Loop_2010A records it before
    ''' iLoopCount advances, and the subscriber HL uses it as its parent.
    ''' </summary>
    Private HL_parent_id_prov As String = ""
    ''' <summary>
    ''' HL number of the current subscriber loop; Loop_2000C_patient writes it as the parent of the
    ''' patient HL.
    ''' </summary>
    Private HL_parent_id_subs As String = ""
    ''' <summary>
    ''' Written to SBR05 by Loop_2000B_subscriber; GetSubmissionData sets it per claim.
    ''' </summary>
    Private insurance_type_code As String = ""
    ''' <summary>
    ''' Written to SBR09 of the subscriber loop.
    ''' </summary>
    Private payer_type_code As String = ""
    ''' <summary>
    ''' Qualifier for the REF that Loop_2310C_service_facility adds when the office has another id.
    ''' </summary>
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

    Private subscriber_first_name, subscriber_last_name, subscriber_initial As String
    Private subscriber_address_line_1, subscriber_address_line_2 As String
    Private subscriber_city, subscriber_state, subscriber_zip, subscriber_telephone_number As String
    Private subscriber_sex, subscriber_insurance_id, subscriber_employer, subscriber_insurance_group As String
    Private subscriber_date_of_birth, patient_date_of_birth As String

    Private visit_date As New List(Of Date)
    Private visit_service As New List(Of String)
    Private visit_charge As New List(Of Decimal)
    Private total_charge As Decimal = 0.0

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

    'referring provider info
    Private referring_provider, referring_provider_first_name, referring_provider_last_name, referring_provider_middle_name, referring_provider_npi_number As Object
    Private referring_provider_upin_number, referring_provider_secondary_id As Object

    'rendering provider info
    Private rendering_provider, rendering_provider_first_name, rendering_provider_last_name, rendering_provider_middle_name, rendering_provider_npi_number As Object
    Private rendering_provider_upin_number, rendering_provider_secondary_id As Object
    Private rendering_provider_ref As String

    Private state_license_number As String
    Private provider_comercial_number As String
    Private location_number As String

    'service facility information
    Private service_facility_location_name, service_facility_organization_name, service_location_npi_number As String
    Private service_location_address1, service_location_address2, service_location_city As String
    Private service_location_state, service_location_zip, service_location_commercial_number As String

    Private supervising_provider As String
    Private other_subscriber_information, other_subscriber_information_paid_amount, other_subscriber_name As String
    Private other_subscriber_first_name, other_subscriber_last_name, other_subscriber_middle_name As String
    Private other_subscriber_address, other_subscriber_city, other_subscriber_state, other_subscriber_zip As String

    Private other_payer_name, other_payer_organization_name, other_payer_payer_id As String
    ''' <summary>
    ''' Holds only the last line built by Service; each call starts it afresh.
    ''' </summary>
    Private service_line As String = ""
    ''' <summary>
    ''' The whole file under construction. GetHeaderData assigns it, so any earlier text is dropped.
    ''' Practice, GetSubmissionData and GetFooterData append to it, ReplaceKeywords edits it and
    ''' SaveTxt writes it.
    ''' </summary>
    Private edi_837P As String
    Private payer_organization_name, payer_payer_id As String
    ''' <summary>
    ''' Generate_Claim hands it the claim ids and the claimData list before GetSubmissionData walks
    ''' claimData.
    ''' </summary>
    Private objClaimGetter As New ClaimStructuredData(SchedulerGlobals.Globals.CalledFrom.notset, 0)
    ''' <summary>
    ''' True when the form marks the patient as the subscriber. It decides SBR02, the subscriber HL
    ''' child code and whether a patient loop is written.
    ''' </summary>
    Private self_insured As Boolean = True
    ''' <summary>
    ''' ISA15; GetHeaderData sets T when the clearinghouse row is in test mode and P otherwise.
    ''' </summary>
    Private usage_indicator As String = "P"
    ''' <summary>
    ''' ISA14, written as is.
    ''' </summary>
    Private acknowledgement_requested As String = "0"
    Private interchange_control_version_number As String = "00501"
    ''' <summary>
    ''' Placeholders that Header sets from the clock. interchange_date is the eight-digit form used
    ''' in GS04 and BHT04, while ISA09 takes a separately formatted six-digit date.
    ''' </summary>
    Private interchange_date As String = "000000"
    Private interchange_time As String = "0000"
    ''' <summary>
    ''' Entity type for the submitter NM1*41 built in Practice.
    ''' </summary>
    Private practice_type As String = "2"

    ''' <summary>
    ''' Implementation guide id written to GS08 and ST03; GetHeaderData sets the same value again.
    ''' </summary>
    Private version_release_industry_identification As String = "005010X223A2"
    ''' <summary>
    ''' BHT01 hierarchical structure code, also reset by GetHeaderData.
    ''' </summary>
    Private hierarchical_structure_code As String = "0019"
    ''' <summary>
    ''' Entity type for the receiver NM1*40 in Practice.
    ''' </summary>
    Private insurance_entity_type As String = "2"

    ''' <summary>
    ''' Running HL counter that starts at 1. Loop_2010A, Loop_2000B and Loop_2000C (when written)
    ''' each use the current value and add one. HL numbers therefore keep rising across all claims
    ''' in the batch: after a first claim with a self-insured patient (HL 1 and 2), the second
    ''' claim's billing provider is HL*3. Nothing in this class sets it back to 1.
    ''' </summary>
    Private iLoopCount As Integer = 1
    ''' <summary>
    ''' Running count for SE01. Each builder adds the segments it emits, and Header adds three for
    ''' ST, BHT and the SE itself. A new segment must be counted where it is appended, or SE01 will
    ''' not match the segments sent. Nothing in this class resets it.
    ''' </summary>
    Private iSegmentCount As Integer = 0
    ''' <summary>
    ''' Key from GetKey in Header. It supplies the digits of the control numbers and is also the
    ''' batch_id stored by InsertIntoSubmittedEdiFile, which ties the file row to its ISA/GS/ST
    ''' numbers.
    ''' </summary>
    Private iNewKey As Integer
    ''' <summary>
    ''' Control number shared by ISA13, GS06, ST02, BHT03, SE02, GE02 and IEA02, so every envelope
    ''' in the file carries the same value.
    ''' </summary>
    Private batch_id_buffered_with_zeroes As String
    ''' <summary>
    ''' Set only to True, by GetHeaderData; when True, Header leaves the batch key unpadded and
    ''' unprefixed.
    ''' </summary>
    Private NoLeadingZeroesBatch As Boolean
    ''' <summary>
    ''' Set only to True, by GetHeaderData; when True, Header trims the GS sender and receiver
    ''' codes.
    ''' </summary>
    Private TrimTrailingSpaces As Boolean
    ''' <summary>
    ''' Appended after segments throughout. Left empty, each segment follows the previous ~
    ''' terminator directly; a line break here would put most segments on their own lines.
    ''' </summary>
    Private BREAK_LINE As String = ""
    Private other_insurance_no As String
    ''' <summary>
    ''' Folder SaveTxt writes to, read by GetHeaderData from billing_settings.
    ''' </summary>
    Private exportPath As String = ""
    Private filePathName As String
    Private sFTPHostName As String
    Private iFTPPort As Integer
    Private sFTPPassword As String
    Private sFTPUserName As String
    ''' <summary>
    ''' Configured and connected only inside ConnectAndSubmit.
    ''' </summary>
    Private WithEvents ftpClient As New SocketTools.FtpClient
    Private sFTPRemotePath As String
    ''' <summary>
    ''' Full local path for the upload. GetBillingSettings sets it from billing_settings export_path
    ''' plus the file name, and ValidateFTP rejects an empty value.
    ''' </summary>
    Public sLocalFile As String
    ''' <summary>
    ''' Either flag triggers the upload in SaveTxt: bAutoFTP comes from billing_settings, bManualFTP
    ''' from SetFTPManual.
    ''' </summary>
    Private bAutoFTP, bManualFTP As Boolean
    Public days_to_keep As Integer
    Private insurance_id As Integer
    ''' <summary>
    ''' Claim level P, S or T from the form. It is SBR01 and decides how many other-subscriber loops
    ''' Submission adds: none, primary, or primary and secondary. When it is not P, each service
    ''' line also gets payer adjudication segments.
    ''' </summary>
    Private insurance_level As String
    Private ins_paid_amount As Decimal
    ''' <summary>
    ''' Count of claim ids, stored in the submitted_edi_file row.
    ''' </summary>
    Private total_claims As Integer
    ''' <summary>
    ''' These adjudication fields are passed ByRef into GetReasonCode for each service line and read
    ''' back by AddReasons; ins1 holds the primary payer's data and ins2 the secondary's.
    ''' </summary>
    Private ins1_adjudication_date As Date
    Private ins1_reason_code_1, ins1_reason_code_2, ins1_reason_code_3, ins1_reason_code_4 As String
    Private ins1_adj_amt_1, ins1_adj_amt_2, ins1_adj_amt_3, ins1_adj_amt_4 As Decimal
    Private ins1_group_code_1, ins1_group_code_2, ins1_group_code_3, ins1_group_code_4 As String
    Private ins2_adjudication_date As Date
    Private ins2_reason_code_1, ins2_reason_code_2, ins2_reason_code_3, ins2_reason_code_4 As String
    Private ins2_adj_amt_1, ins2_adj_amt_2, ins2_adj_amt_3, ins2_adj_amt_4 As Decimal
    Private ins2_group_code_1, ins2_group_code_2, ins2_group_code_3, ins2_group_code_4 As String
    ''' <summary>
    ''' Payer id from the form, written as the NM1*PR identifier in Loop_2010BB_payer_name.
    ''' </summary>
    Private insurance_payer_id As String
    ''' <summary>
    ''' Set by GetPriorSubscriberInfo from the other insurance row; AddReasons writes them as SVD01
    ''' for the primary and secondary adjudication lines.
    ''' </summary>
    Private primary_payer_id As String
    Private secondary_payer_id As String
    ''' <summary>
    ''' primary_paid_amt and secondary_paid_amt receive the claim-level paid totals from
    ''' GetPriorSubscriberInfo. The *_charge_amt pair holds the per-line sums from GetReasonCode
    ''' that go into SVD02.
    ''' </summary>
    Private primary_paid_amt, secondary_paid_amt As Decimal
    Private primary_paid_charge_amt, secondary_paid_charge_amt As Decimal
    Private insurance_payer_sub_id As String
    ''' <summary>
    ''' Written as REF*G1 in the claim loop when non-empty.
    ''' </summary>
    Private insurance_prior_authorization As String
    Private detail_id As New List(Of Integer)
    ''' <summary>
    ''' From the form's is_rend_prov_person flag; Loop_2310B_rendering_provider chooses a person or
    ''' an organization NM1*82 from it.
    ''' </summary>
    Private is_rend_prov_person As Boolean = False
    Private rendering_provider_name As String
    ''' <summary>
    ''' The previous_* fields describe the other coverage. GetPriorSubscriberInfo loads them and the
    ''' 2320 and 2330 builders write them. previous_charge_total is that payer's paid sum for the
    ''' claim.
    ''' </summary>
    Private previous_charge_total As Decimal = 0.0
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
    ''' <summary>
    ''' Per-claim ids from the form. Every query that uses them passes them through SqlId first.
    ''' </summary>
    Private sPatientId As String
    Private sCaseId As String
    Private sClaimId As String

    ''' <summary>
    ''' Taxonomy written in a PRV segment when bSendTaxonomy is on. TaxonomyType decides where it
    ''' goes: the billing provider loop for Billing, or just before the service facility name for
    ''' Performing.
    ''' </summary>
    Private ProviderTaxonomy As String = ""
    Private bSendTaxonomy As Boolean
    ''' <summary>
    ''' Either empty or *P. It extends the final Y of the auto accident CLM with one more element.
    ''' </summary>
    Private PatientSigOnFile As String = ""
    Private ProviderId As String
    ''' <summary>
    ''' Y only when the provider row asks for a pay-to address; Submission then adds
    ''' Loop_2010AB_pay_to.
    ''' </summary>
    Private UsePayToAddress As String
    Private PayToAddress1 As String
    Private PayToAddress2 As String
    Private PayToCity As String
    Private PayToState As String
    Private PayToZip As String
    Private TaxonomyType As String = ""
    ''' <summary>
    ''' The flags from here to FacilityTaxonomy are reloaded per claim by
    ''' GetAdditionalInsuranceFlags from the claim's insurance row.
    ''' </summary>
    Private bSendSupervisingProvider As Boolean
    Private bSendCR2Segment As Boolean
    Private bForceNM1_77 As Boolean
    Private bForceNM1_82 As Boolean
    Private ConditionCode As String
    ''' <summary>
    ''' Set to True by Loop_2010A when NM1*85 is a person; Loop_2310B_rendering_provider reads it.
    ''' </summary>
    Private bBillerIsPerson As Boolean
    ''' <summary>
    ''' Both flags decide elements that appear only in the auto accident form of the CLM: A or C for
    ''' assignment, and Y or N for release.
    ''' </summary>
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
    ''' When above zero, both clearinghouse queries are restricted to that id. Otherwise every
    ''' active row is read and the last one wins.
    ''' </summary>
    Public ClearinghouseId As Integer

    ''' <summary>
    ''' Allowed-amount profile of the claim's insurance, read by GetPatientPaymentAmt.
    ''' </summary>
    Private AllowedProfileId As Integer
    ''' <summary>
    ''' Insurance id of the claim, used to join insurance_modifiers in GetPatientPaymentAmt.
    ''' </summary>
    Private ClaimInsuranceId As Integer
    ''' <summary>
    ''' True by default and not changed in this class, so Loop_2010A adds its PER*IC segment.
    ''' </summary>
    Private bIncludePERICProviderSegment As Boolean = True

    ''' <summary>
    ''' Revenue code from the provider row, written as SV2-01 of every service line of the claim.
    ''' </summary>
    Private RevenueCode As String
    ''' <summary>
    ''' TypeOfBill1 and TypeOfBill2 form CLM05 as TypeOfBill1:A:TypeOfBill2.
    ''' GetInstitutionalUB40Values loads both, and a non-empty provider value in TypeOfBill2Prov
    ''' replaces TypeOfBill2.
    ''' </summary>
    Private TypeOfBill1 As String
    Private TypeOfBill2 As String
    Private TypeOfBill2Prov As String
    ''' <summary>
    ''' Written in this order to CL1 in the claim loop.
    ''' </summary>
    Private AdmissionType As String
    Private AdmissionSource As String
    Private AdmissionStatus As String
    ''' <summary>
    ''' Up to four occurrence codes, each with a yyyyMMdd date; a pair is written only when both
    ''' halves are set.
    ''' </summary>
    Private OccurenceCode1 As String
    Private OccurenceDt1 As String
    Private OccurenceCode2 As String
    Private OccurenceDt2 As String
    Private OccurenceCode3 As String
    Private OccurenceDt3 As String
    Private OccurenceCode4 As String
    Private OccurenceDt4 As String

    ''' <summary>
    ''' Per-claim date parts and qualifiers copied from the form.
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
    ''' Claim from and to dates as yyyyMMdd, joined by a dash into the RD8 range of DTP*434.
    ''' </summary>
    Private ClaimFromDt As String
    Private ClaimToDt As String

    Sub New()


    End Sub
    ''' <summary>
    ''' Lets a caller force the upload in SaveTxt even when billing_settings has auto FTP off. The
    ''' flag stays set until it is changed.
    ''' </summary>
    Public Sub SetFTPManual(ByVal value As Boolean)
        Me.bManualFTP = value
    End Sub


    ''' <summary>
    ''' Runs the whole export in a fixed order. Every failure, from a missing form key to a database
    ''' or file error, is caught and shown in a message box instead of reaching the caller. The
    ''' success message appears only when all steps finish.
    ''' </summary>
    Public Sub Generate_Claim(ByVal claimsIds As ArrayList, ByVal claimData As ArrayList, Optional ByVal fileName As String = Nothing, Optional ByVal tempPath As Boolean = False)
        Try
            total_claims = claimsIds.Count
            ' Must run first, because the header and every claim loop read what this prepares.
            objClaimGetter.GetClaimData(claimsIds, claimData)
            ' GetHeaderData assigns edi_837P rather than appending to it, so it has to come before
            ' anything that appends.
            GetHeaderData()
            Practice()
            GetSubmissionData(claimsIds, claimData)
            ' The footer must follow all segments because SE01 is the final value of
            ' iSegmentCount.
            GetFooterData()
            ' Runs after every claim is appended, so the submitter placeholder takes
            ' billing_provider_office_name as left by the last claim in claimData.
            ReplaceKeywords()
            SaveTxt(claimsIds, claimData, fileName)
            ' Cleared after the file is saved; Header assigns a fresh value on the next run
            ' anyway.
            edi_837P = ""

            MsgBox("E-File Claim Generated")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps the placeholder written by Practice into NM1*41. It is a plain string replace, so the
    ''' same text anywhere else in the file is replaced too.
    ''' </summary>
    Private Sub ReplaceKeywords()
        edi_837P = edi_837P.Replace("_Xpractice_nameX_", billing_provider_office_name)
    End Sub

    ''' <summary>
    ''' Turns any text into an integer literal for SQL text. Val reads the leading number and CLng
    ''' rounds it: 42abc gives 42, 12.5 gives 12 under banker's rounding, and an empty string gives
    ''' 0. A number outside the Long range raises OverflowException.
    ''' </summary>
    Private Function SqlId(ByVal value As String) As String
        Return CLng(Val(value)).ToString
    End Function

    ''' <summary>
    ''' Every claim reuses this instance's fields. Values set only inside one branch keep the
    ''' previous claim's value when that branch is not taken: AutoAccidentState.
    ''' </summary>
    Public Sub GetSubmissionData(ByVal claimsIds As ArrayList, ByVal claimData As ArrayList)
        Dim i As Integer = 0
        ' Each dictionary is one claim. Item throws KeyNotFoundException for a missing key, so
        ' every key read here and in Submission must be present, even when its value is empty.
        For Each dicForm As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps) In claimData

            patient_first_name = dicForm.Item("patient_first_name").Text
            patient_last_name = dicForm.Item("patient_last_name").Text
            patient_address = dicForm.Item("patient_address").Text
            patient_address2 = dicForm.Item("patient_address2").Text
            patient_city = dicForm.Item("patient_city").Text
            patient_state = dicForm.Item("patient_state").Text
            patient_zip = dicForm.Item("patient_zip").Text
            ' A String compared with Nothing in Visual Basic also matches an empty string, so both
            ' are skipped. Removing spaces and dashes turns 12345-6789 into 123456789.
            If patient_zip <> Nothing Then
                patient_zip = patient_zip.Replace(" ", "")
                patient_zip = patient_zip.Replace("-", "")
            End If

            ' Year, month and day are joined as typed. DMG*D8 expects CCYYMMDD, so the year box
            ' must hold four digits for the date to have that shape.
            patient_date_of_birth = dicForm.Item("year_birth_yy").Text & dicForm.Item("month_birth_mm").Text & dicForm.Item("day_birth_dd").Text
            ' Only an X in the male box gives M; a blank box gives F, just as a marked female box
            ' would.
            If dicForm.Item("patient_sex_male").Text = "X" Then
                patient_sex = "M"
            Else
                patient_sex = "F"
            End If

            ' These group fields are set here, but the SBR group number and name in Submission
            ' come straight from insured_group_no and insur_plan_name.
            subscriber_insurance_group = dicForm.Item("grp_health_plan").Text
            insurance_group_name = dicForm.Item("insur_plan_name").Text
            insurance_group_no = dicForm.Item("insured_group_no").Text
            insurance_name = dicForm.Item("insurance_name").Text
            subscriber_last_name = dicForm.Item("insured_last_name").Text
            subscriber_first_name = dicForm.Item("insured_first_name").Text
            subscriber_initial = dicForm.Item("insured_middle_name").Text
            subscriber_insurance_id = dicForm.Item("insur_policy_no").Text
            subscriber_address_line_1 = dicForm.Item("insured_address").Text
            subscriber_address_line_2 = dicForm.Item("insured_address2").Text
            If subscriber_address_line_2 <> Nothing Then
                ' Hash signs are dropped from the second subscriber address line before it becomes
                ' N3-02.
                subscriber_address_line_2 = subscriber_address_line_2.Replace("#", "")
            End If

            subscriber_city = dicForm.Item("insured_city").Text
            subscriber_state = dicForm.Item("insured_state").Text
            subscriber_zip = dicForm.Item("insured_zip").Text
            If subscriber_zip <> Nothing Then
                subscriber_zip = subscriber_zip.Replace(" ", "")
                subscriber_zip = subscriber_zip.Replace("-", "")
            End If

            subscriber_date_of_birth = dicForm.Item("insured_birth_yy").Text & dicForm.Item("insured_birth_mm").Text & dicForm.Item("insured_birth_dd").Text
            If dicForm.Item("insured_sex_male").Text = "X" Then
                subscriber_sex = "M"
            Else
                subscriber_sex = "F"
            End If

            ' Only an X counts. Any other text makes the patient a dependent, which adds the
            ' patient loop.
            If dicForm.Item("relation_self").Text = "X" Then
                self_insured = True
            Else
                self_insured = False
            End If
            ' Checked in the order spouse, child, other, and the first X wins. With none marked,
            ' the PAT code stays empty.
            If dicForm.Item("relation_spouse").Text = "X" Then
                patient_relation_to_subscriber_code = "01"
            ElseIf dicForm.Item("relation_child").Text = "X" Then
                patient_relation_to_subscriber_code = "19"
            ElseIf dicForm.Item("relation_other").Text = "X" Then
                patient_relation_to_subscriber_code = "G8"
            Else
                patient_relation_to_subscriber_code = ""
            End If

            insurance_prior_authorization = dicForm.Item("insur_prior_auth").Text
            payer_organization_name = dicForm.Item("insurance_name2").Text
            insurance_name = dicForm.Item("insurance_name").Text
            insurance_address = dicForm.Item("insurance_address1").Text
            insurance_address2 = dicForm.Item("insurance_address2").Text
            insurance_city = dicForm.Item("insurance_city").Text
            insurance_state = dicForm.Item("insurance_state").Text
            insurance_zip = dicForm.Item("insurance_zip").Text
            ' P, S or T. Any other value adds no 2320 loop, but still adds adjudication segments
            ' to each line, because only P skips them.
            insurance_level = dicForm.Item("claim_ins_level").Text
            insurance_payer_id = dicForm.Item("ins_payer_id").Text
            insurance_payer_sub_id = dicForm.Item("ins_payer_sub_id").Text
            If insurance_zip <> Nothing Then
                insurance_zip = insurance_zip.Replace(" ", "")
                insurance_zip = insurance_zip.Replace("-", "")
            End If

            ' The billing provider fields below are overwritten per claim and feed NM1*85, N3, N4
            ' and REF in Loop_2010A.
            billing_provider_office_name = dicForm.Item("provider_name").Text
            billing_provider_first_name = dicForm.Item("provider_first_name").Text
            billing_provider_last_name = dicForm.Item("provider_last_name").Text
            billing_provider_telephone_number = dicForm.Item("provider_phone").Text
            billing_provider_address = dicForm.Item("provider_address").Text
            billing_provider_suite = dicForm.Item("provider_address2").Text
            billing_provider_city = dicForm.Item("provider_city").Text
            billing_provider_state = dicForm.Item("provider_state").Text
            billing_provider_zip = dicForm.Item("provider_zip").Text

            ' Y marks the billing provider as a person: entity 1 with last and first name.
            ' Anything else gives an organization: entity 2 with the office name.
            If dicForm.Item("is_billing_person").Text = "Y" Then
                billing_provider_identification_code = "1"
            Else
                billing_provider_identification_code = "2"
            End If

            If billing_provider_zip <> Nothing Then
                billing_provider_zip = billing_provider_zip.Replace(" ", "")
                billing_provider_zip = billing_provider_zip.Replace("-", "")
            End If

            billing_provider_tax_id = dicForm.Item("tax_id_number").Text
            billing_provider_npi = dicForm.Item("provider_npi").Text
            ' Only an X in the SSN box selects SY in the billing REF; a marked EIN box and no mark
            ' at all both give EI.
            If dicForm.Item("tax_ssn").Text = "X" Then
                tax_num_is_ssn = True
            ElseIf dicForm.Item("tax_ein").Text = "X" Then
                tax_num_is_ssn = False
            Else
                tax_num_is_ssn = False
            End If

            ' When provider_id_qual is non-empty, Loop_2010BB_payer_name writes a REF with this
            ' qualifier and provider_other_id.
            billing_provider_id_qual = dicForm.Item("provider_id_qual").Text
            billing_provider_qual = dicForm.Item("provider_other_id").Text

            practice_name = dicForm.Item("practice_name").Text
            practice_npi = dicForm.Item("practice_npi").Text
            practice_phone = dicForm.Item("practice_phone").Text
            practice_state = dicForm.Item("practice_state").Text
            practice_city = dicForm.Item("practice_city").Text
            practice_address = dicForm.Item("practice_address").Text
            practice_address2 = dicForm.Item("practice_address2").Text
            practice_zip = dicForm.Item("practice_zip").Text
            ' The service facility fields feed the NM1*77 blocks in Loop_2310B_prv_segment and,
            ' when forced, in Loop_2310C_service_facility.
            service_facility_organization_name = dicForm.Item("office_name").Text
            service_location_npi_number = dicForm.Item("office_npi").Text
            service_location_address1 = dicForm.Item("office_address").Text
            service_location_address2 = dicForm.Item("office_address2").Text
            service_location_city = dicForm.Item("office_city").Text
            service_location_state = dicForm.Item("office_state").Text
            service_location_zip = dicForm.Item("office_zip").Text
            If service_location_zip <> Nothing Then
                service_location_zip = service_location_zip.Replace(" ", "")
                service_location_zip = service_location_zip.Replace("-", "")
            End If

            office_qual_id = dicForm.Item("office_id_qual").Text
            service_location_commercial_number = dicForm.Item("office_other_id").Text

            other_insurance_no = dicForm.Item("other_ins_grp_policy").Text

            ' Each list holds the four modifier boxes of one charge line; Submission reads
            ' modifiers again through GetMod for all 48 lines.
            charge1_mod = New List(Of String)
            charge1_mod.Add(dicForm.Item("charge1_mod1").Text)
            charge1_mod.Add(dicForm.Item("charge1_mod2").Text)
            charge1_mod.Add(dicForm.Item("charge1_mod3").Text)
            charge1_mod.Add(dicForm.Item("charge1_mod4").Text)

            charge2_mod = New List(Of String)
            charge2_mod.Add(dicForm.Item("charge2_mod1").Text)
            charge2_mod.Add(dicForm.Item("charge2_mod2").Text)
            charge2_mod.Add(dicForm.Item("charge2_mod3").Text)
            charge2_mod.Add(dicForm.Item("charge2_mod4").Text)

            charge3_mod = New List(Of String)
            charge3_mod.Add(dicForm.Item("charge3_mod1").Text)
            charge3_mod.Add(dicForm.Item("charge3_mod2").Text)
            charge3_mod.Add(dicForm.Item("charge3_mod3").Text)
            charge3_mod.Add(dicForm.Item("charge3_mod4").Text)

            charge4_mod = New List(Of String)
            charge4_mod.Add(dicForm.Item("charge4_mod1").Text)
            charge4_mod.Add(dicForm.Item("charge4_mod2").Text)
            charge4_mod.Add(dicForm.Item("charge4_mod3").Text)
            charge4_mod.Add(dicForm.Item("charge4_mod4").Text)

            charge5_mod = New List(Of String)
            charge5_mod.Add(dicForm.Item("charge5_mod1").Text)
            charge5_mod.Add(dicForm.Item("charge5_mod2").Text)
            charge5_mod.Add(dicForm.Item("charge5_mod3").Text)
            charge5_mod.Add(dicForm.Item("charge5_mod4").Text)

            charge6_mod = New List(Of String)
            charge6_mod.Add(dicForm.Item("charge6_mod1").Text)
            charge6_mod.Add(dicForm.Item("charge6_mod2").Text)
            charge6_mod.Add(dicForm.Item("charge6_mod3").Text)
            charge6_mod.Add(dicForm.Item("charge6_mod4").Text)

            patient_acct_num = dicForm.Item("patient_acct_num").Text
            ' SBR05 is set only for Medicare non-primary claims; otherwise the field is left
            ' empty.
            If dicForm.Item("medicare").Text = "X" And dicForm.Item("claim_ins_level").Text <> "P" Then
                insurance_type_code = dicForm.Item("med_ins_type_code").Text
            Else
                insurance_type_code = ""
            End If
            payer_type_code = dicForm.Item("payer_type_code").Text
            If dicForm.Item("is_rend_prov_person").Text = "Y" Then
                is_rend_prov_person = True
            Else
                is_rend_prov_person = False
            End If
            rendering_provider_name = dicForm.Item("charge_prov_name").Text
            clia_number = dicForm.Item("office_clia").Text
            accident_dt_yy = dicForm.Item("accident_dt_yy").Text
            accident_dt_mm = dicForm.Item("accident_dt_mm").Text
            accident_dt_dd = dicForm.Item("accident_dt_dd").Text
            accident_dt_qual = dicForm.Item("accident_dt_qual").Text
            other_dt_yy = dicForm.Item("other_dt_yy").Text
            other_dt_mm = dicForm.Item("other_dt_mm").Text
            other_dt_dd = dicForm.Item("other_dt_dd").Text
            other_qual = dicForm.Item("other_qual").Text
            other_dt2_yy = dicForm.Item("other_dt2_yy").Text
            other_dt2_mm = dicForm.Item("other_dt2_mm").Text
            other_dt2_dd = dicForm.Item("other_dt2_dd").Text
            other_qual2 = dicForm.Item("other_qual2").Text

            ' These ids key the database reads that follow, so they must be set before the helpers
            ' below run.
            sPatientId = dicForm.Item("patient_id").Text
            sCaseId = dicForm.Item("case_id").Text
            sClaimId = dicForm.Item("claim_id").Text
            ' Order matters here. GetInstitutionalUB40Values clears and reloads TypeOfBill2, and
            ' GetPayToAddress may then replace it from the provider row. A provider value wins
            ' over the patient condition value only because it is read last.
            GetAdditionalInsuranceFlags(sClaimId)
            GetInstitutionalUB40Values()
            ProviderTaxonomy = dicForm.Item("provider_taxonomy").Text
            ' Y appends *P to the auto accident CLM; any other text adds nothing.
            If dicForm.Item("patient_sig_on_file").Text = "Y" Then
                PatientSigOnFile = "*P"
            Else
                PatientSigOnFile = ""
            End If
            ProviderId = dicForm.Item("provider_id").Text
            GetPayToAddress()
            ConditionCode = dicForm.Item("condition_code").Text
            ' GetConditionCode keeps only the first character of the form value for CR2.
            ConditionCode = GetConditionCode(ConditionCode)


            If dicForm.Item("accept_assignment_y").Text = "X" Then
                bAcceptAssignment = True
            Else
                bAcceptAssignment = False
            End If
            If dicForm.Item("release_funds").Text = "Y" Then
                bReleaseFunds = True
            Else
                bReleaseFunds = False
            End If
            ' Cleared before the check, so a claim without an auto accident drops the AA element;
            ' AutoAccidentState is assigned only on the accident branch.
            bAutoAccident = False
            If dicForm.Item("auto_accident_y").Text = "X" Then
                bAutoAccident = True
                AutoAccidentState = dicForm.Item("auto_place").Text
            End If

            ' Each claim's loops are appended in claimData order.
            edi_837P = edi_837P & Submission(i + 1, dicForm)
        Next

    End Sub

    ''' <summary>
    ''' Builds the four opening segments and sets the control number used by the whole file. Only ST
    ''' and BHT fall inside the transaction set, so it adds three to iSegmentCount (ST, BHT and the
    ''' closing SE) rather than four.
    ''' </summary>
    Public Function Header()
        iSegmentCount += 3
        ' Takes the next batch key from the database, so each call uses up a key even if the file
        ' is never saved.
        iNewKey = swglobals.GetKey("submitted_edi_file", "batch_id")
        batch_id = iNewKey.ToString
        Dim authorization_code_qualifier_00_03, authorization_code As String
        Dim security_info_qualifier_00_01 As String
        Dim SecurityInfo As String
        ' GS04 and BHT04 use this eight-digit date; ISA09 formats today separately with a
        ' two-digit year.
        interchange_date = Date.Today.ToString("yyyyMMdd")
        interchange_time = Date.Now.ToString("HHmm")
        batch_id_buffered_with_zeroes = batch_id
        Dim user_name_pad As String = user_name
        Dim password_pad As String = password
        Dim application_sender_pad As String = application_sender_code
        Dim application_receiver_pad As String = application_receiver_code
        ' ISA02 and ISA04 are fixed-width, so values shorter than ten are right-padded with
        ' spaces: abc becomes abc followed by seven spaces. Longer values are left as they are.
        While CharacterCount(user_name_pad) < 10
            user_name_pad = user_name_pad & " "
        End While

        While CharacterCount(password_pad) < 10
            password_pad = password_pad & " "
        End While

        ' An empty or Nothing user name sends qualifier 00 with ten spaces; otherwise it sends
        ' qualifier 03 with the padded name.
        If user_name = Nothing Then
            authorization_code_qualifier_00_03 = "00"
            authorization_code = ten_spaces
        Else
            authorization_code_qualifier_00_03 = "03"
            authorization_code = user_name_pad
        End If

        ' The password follows the same rule: 00 and blanks when empty, 01 and the padded value
        ' otherwise.
        If password = Nothing Then
            security_info_qualifier_00_01 = "00"
            SecurityInfo = ten_spaces
        Else
            security_info_qualifier_00_01 = "01"
            SecurityInfo = password_pad
        End If

        ' Pads the key to eight digits and prefixes 1, so key 248 becomes 00000248 and then
        ' 100000248, the nine characters ISA13 needs. A key of eight digits or more is only
        ' prefixed. With NoLeadingZeroesBatch set, 248 is used unchanged.
        If NoLeadingZeroesBatch = False Then
            While CharacterCount(batch_id_buffered_with_zeroes) < 8
                batch_id_buffered_with_zeroes = "0" & batch_id_buffered_with_zeroes
            End While
            batch_id_buffered_with_zeroes = "1" & batch_id_buffered_with_zeroes
        End If

        ' ISA06 and ISA08 are fifteen characters wide, so the codes are right-padded here; GS02
        ' and GS03 use the unpadded fields.
        While CharacterCount(application_sender_pad) < 15
            application_sender_pad = application_sender_pad & " "
        End While

        While CharacterCount(application_receiver_pad) < 15
            application_receiver_pad = application_receiver_pad & " "
        End While

        ' Sets the element separator *, repetition separator ^, version 00501, component separator
        ' : and segment terminator ~. Everything later in the file uses these same separators.
        isa = "ISA*" & authorization_code_qualifier_00_03 & "*" & authorization_code & "*" & security_info_qualifier_00_01 & "*" & SecurityInfo & "*" & GetIDQualifier(interchange_sender_id) & "*" & application_sender_pad & "*" & GetIDQualifier(interchange_receiver_id) & "*" & application_receiver_pad & "*" & Date.Today.ToString("yyMMdd") & "*" & interchange_time & "*" & "^*" & "00501*" & batch_id_buffered_with_zeroes & "*" & acknowledgement_requested & "*" & usage_indicator & "*:~" & BREAK_LINE

        ' Trimming rewrites the fields themselves. The NM1*41 and NM1*40 segments built afterwards
        ' in Practice also get the trimmed codes, while ISA keeps the padded copies made above.
        If TrimTrailingSpaces Then
            application_sender_code = application_sender_code.Trim
            application_receiver_code = application_receiver_code.Trim
        End If
        ' GS01 comes from functional_identifier_code and GS07 from responsible_agency_code, both
        ' set in GetHeaderData.
        gs = "GS*" & functional_identifier_code & "*" & application_sender_code & "*" & application_receiver_code & "*" & interchange_date & "*" & interchange_time & "*" & batch_id_buffered_with_zeroes & "*" & responsible_agency_code & "*" & version_release_industry_identification & "~" & BREAK_LINE
        st = "ST*" & "837*" & batch_id_buffered_with_zeroes & "*" & version_release_industry_identification & "~" & BREAK_LINE
        ' BHT reuses the control number as its reference id; the trailing double BREAK_LINE only
        ' matters when BREAK_LINE is not empty.
        bht = "BHT*" & hierarchical_structure_code & "*00*" & batch_id_buffered_with_zeroes & "*" & interchange_date & "*" & interchange_time & "*" & "CH~" & BREAK_LINE & BREAK_LINE

        Return (isa & gs & st & bht).ToString
    End Function

    ''' <summary>
    ''' Counts characters one by one. The result equals the string's length and drives the padding
    ''' loops in Header.
    ''' </summary>
    Private Function CharacterCount(ByVal _string As String) As Integer
        Dim chr As Char
        Dim totalspaces As Integer = 0
        For Each chr In _string
            totalspaces = totalspaces + 1
        Next
        Return totalspaces
    End Function

    ''' <summary>
    ''' Appends the submitter name, its contact and the receiver name, counting three segments. The
    ''' submitter name is a placeholder that ReplaceKeywords fills once all claims are built. The
    ''' receiver's name and id both use application_receiver_code, and the submitter id is
    ''' application_sender_code with qualifier 46.
    ''' </summary>
    Public Sub Practice()
        iSegmentCount += 3
        submitter = "NM1*41*" & practice_type & "*_Xpractice_nameX_*****46*" & application_sender_code & "~" & BREAK_LINE
        ' The contact name comes from the clearinghouse row; phone and fax arrive after
        ' GetHeaderData stripped their punctuation.
        submitter_contact_information = "PER*IC*" & practice_contact_name & "*TE*" & contact_phone & "*FX*" & contact_fax & "~" & BREAK_LINE
        payer = "NM1*40*" & insurance_entity_type & "*" & application_receiver_code & "*****46*" & application_receiver_code & "~" & BREAK_LINE

        edi_837P = edi_837P & submitter & submitter_contact_information & payer
    End Sub


    ''' <summary>
    ''' Builds the modifier tail of a procedure composite. Empty modifiers are skipped and the rest
    ''' shift left: 25, empty, 59, empty gives :25:59. A description is padded with colons so it
    ''' lands in the seventh component after HC and the code; with two modifiers it adds :::desc,
    ''' giving HC:code:25:59:::desc. With more than four modifiers the description is left out.
    ''' </summary>
    Public Function GetModifierSegment(ByVal charge_mod As List(Of String), ByVal NonSpecificDesc As String) As String
        Dim i As Integer
        Dim mod_text As String = ""
        For Each modifier As String In charge_mod
            If modifier <> Nothing Then
                mod_text = mod_text & ":" & modifier
                i = i + 1
            End If
        Next

        If NonSpecificDesc <> "" Then
            If i = 0 Then
                mod_text = mod_text & ":::::" & NonSpecificDesc
            ElseIf i = 1 Then
                mod_text = mod_text & "::::" & NonSpecificDesc
            ElseIf i = 2 Then
                mod_text = mod_text & ":::" & NonSpecificDesc
            ElseIf i = 3 Then
                mod_text = mod_text & "::" & NonSpecificDesc
            ElseIf i = 4 Then
                mod_text = mod_text & ":" & NonSpecificDesc
            End If
        End If

        Return mod_text
    End Function

    ''' <summary>
    ''' Reads the four modifier boxes of one line by suffixing 1 to 4, so charge3_mod gives
    ''' charge3_mod1 to charge3_mod4; all four keys must exist.
    ''' </summary>
    Private Function GetMod(ByVal array_name As String, ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps)) As List(Of String)
        Dim _list As New List(Of String)
        _list.Add(aFormFields.Item(array_name & "1").Text)
        _list.Add(aFormFields.Item(array_name & "2").Text)
        _list.Add(aFormFields.Item(array_name & "3").Text)
        _list.Add(aFormFields.Item(array_name & "4").Text)
        Return _list
    End Function

    ''' <summary>
    ''' Builds all loops of one claim in file order: billing provider, optional pay-to, subscriber,
    ''' payer, optional patient, claim, provider and facility names, other-payer loops, then service
    ''' lines. The order fixes HL numbering and segment placement. The payer ids set by the
    ''' other-payer loops must exist before AddReasons writes SVD segments.
    ''' </summary>
    Public Function Submission(ByVal iLoop As Integer, ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps)) As String
        ' The cents box holds a decimal fraction. Removing 0. turns 0.45 into 45, and an empty box
        ' keeps 00.
        Dim charge_cents As String = "00"
        If aFormFields.Item("ttl_charge_cents").Text <> Nothing Then
            charge_cents = aFormFields.Item("ttl_charge_cents").Text.Replace("0.", "")
        End If

        Dim total_charge_text = ""
        total_charge_text = total_charge_text & ""
        ' The builders are appended in HL order: provider, then subscriber, then patient.
        total_charge_text += Loop_2010A_billing_provider(aFormFields)
        If UsePayToAddress = "Y" Then
            total_charge_text += Loop_2010AB_pay_to()
        End If
        total_charge_text += Loop_2000B_subscriber(insurance_level, subscriber_insurance_id, aFormFields.Item("insured_group_no").Text, aFormFields.Item("insur_plan_name").Text)
        total_charge_text += Loop_2010BB_payer_name()
        total_charge_text += Loop_2000C_patient()
        ' The dollars text converts implicitly to the Decimal parameter. A non-numeric value
        ' throws, and the batch stops in Generate_Claim's handler.
        total_charge_text += Loop_2300_claim_information(sClaimId, aFormFields.Item("ttl_charge_dollars").Text, charge_cents,
                                                aFormFields.Item("diagnosis1").Text, aFormFields.Item("diagnosis2").Text, aFormFields.Item("diagnosis3").Text,
                                                aFormFields.Item("diagnosis4").Text, aFormFields.Item("diagnosis5").Text, aFormFields.Item("diagnosis6").Text,
                                                aFormFields.Item("diagnosis7").Text,
                                                aFormFields.Item("diagnosis8").Text, aFormFields.Item("diagnosis9").Text, aFormFields.Item("diagnosis10").Text,
                                                aFormFields.Item("diagnosis11").Text, aFormFields.Item("diagnosis12").Text,
                                                aFormFields.Item("icd_ind").Text, aFormFields.Item("resubmission_code").Text, aFormFields.Item("original_ref_no").Text, aFormFields)

        total_charge_text += Loop_2310B_prv_segment(aFormFields)
        total_charge_text += Loop_2330AB_Secondary_payer_in_primary_segment(aFormFields)
        total_charge_text += Loop_2310C_service_facility()
        total_charge_text += Loop_2310D_supervising_provider(aFormFields)
        ' S adds the primary payer's 2320 loop, T adds primary then secondary, and P adds none.
        If insurance_level <> "P" Then
            If insurance_level = "S" Then
                total_charge_text += Loop_2320_other_subscriber_information("P")
            ElseIf insurance_level = "T" Then
                total_charge_text += Loop_2320_other_subscriber_information("P")
                total_charge_text += Loop_2320_other_subscriber_information("S")
            End If
        End If
        Dim ixLoop As Integer
        ' All 48 line slots are checked, so every slot's keys must exist. A line is sent only when
        ' its from-year box is filled.
        For ixLoop = 1 To 48
            If aFormFields.Item("charge_from_dt_yy" & ixLoop.ToString).Text <> Nothing Then
                ' diag_pointers carries the line's cents. A charge_cents of 0.25 becomes 25 and is
                ' passed as .25, so a charge_dollars of 80 produces an SV2 amount of 80.25. Empty
                ' cents give .00.
                Dim diag_pointers As String = "00"
                If aFormFields.Item("charge_cents" & ixLoop.ToString).Text <> Nothing Then
                    diag_pointers = aFormFields.Item("charge_cents" & ixLoop.ToString).Text.Replace("0.", "")
                End If
                ' The two-digit year gets a 20 prefix for the D8 date, and the payment detail id
                ' becomes REF*6R. The line number passed is the slot number, so LX keeps gaps:
                ' slots 1 and 3 filled give LX*1 and LX*3.
                total_charge_text = total_charge_text & Service(ixLoop, aFormFields.Item("charge_cpt" & ixLoop.ToString).Text, "20" & aFormFields.Item("charge_from_dt_yy" & ixLoop.ToString).Text,
                                  aFormFields.Item("charge_from_dt_mm" & ixLoop.ToString).Text, aFormFields.Item("charge_from_dt_dd" & ixLoop.ToString).Text,
                                    aFormFields.Item("charge_cpt" & ixLoop.ToString).PaymentDetailId, aFormFields.Item("charge_dollars" & ixLoop.ToString).Text,
                                    "." & diag_pointers, aFormFields.Item("dx_pointer" & ixLoop.ToString).Text, aFormFields.Item("charge_units" & ixLoop.ToString).Text,
                                    aFormFields.Item("place_of_service" & ixLoop.ToString).Text, GetModifierSegment(GetMod("charge" & ixLoop.ToString & "_mod", aFormFields), aFormFields.Item("charge" & ixLoop.ToString & "_non_spec").Text))
                If insurance_level <> "P" Then
                    ' Loads this line's adjudication into the instance fields that AddReasons
                    ' reads next, so the call must stay directly before AddReasons.
                    GetReasonCode(aFormFields.Item("charge_cpt" & ixLoop.ToString).PaymentId, aFormFields.Item("charge_cpt" & ixLoop.ToString).PaymentDetailId, ins1_reason_code_1, ins1_reason_code_2, ins1_reason_code_3, ins1_reason_code_4, ins1_adj_amt_1, ins1_adj_amt_2, ins1_adj_amt_3, ins1_adj_amt_4, ins1_group_code_1, ins1_group_code_2, ins1_group_code_3, ins1_group_code_4, ins2_reason_code_1, ins2_reason_code_2, ins2_reason_code_3, ins2_reason_code_4, ins2_adj_amt_1, ins2_adj_amt_2, ins2_adj_amt_3, ins2_adj_amt_4, ins2_group_code_1, ins2_group_code_2, ins2_group_code_3, ins2_group_code_4, ins1_adjudication_date, ins2_adjudication_date, insurance_level)
                    ' Modifiers are rebuilt without the description, so the SVD composite carries
                    ' the code and modifiers only.
                    AddReasons(total_charge_text, aFormFields.Item("charge_cpt" & ixLoop.ToString).Text, GetModifierSegment(GetMod("charge" & ixLoop.ToString & "_mod", aFormFields), ""))
                End If
            End If
        Next
        Return total_charge_text
    End Function

    ''' <summary>
    ''' Builds one CAS segment: group code, reason code, then the amount in Decimal's default text,
    ''' so 12.5 prints as 12.5 and 12.50 as 12.50. The caller counts the segment.
    ''' </summary>
    Public Function Reason(ByVal reason_code As String, ByVal amount As Decimal, ByVal group_code As String)

        Return "CAS*" & group_code & "*" & reason_code & "*" & amount.ToString & "~"

    End Function

    ' added detail id
    Public Sub GetReasonCode(ByVal PaymentId As Integer, ByVal detailId As Integer, ByRef ins1ReasonCode1 As String, ByRef ins1ReasonCode2 As String, ByRef ins1ReasonCode3 As String, ByRef ins1ReasonCode4 As String, ByRef ins1AdjAmt1 As Decimal, _
                                    ByRef ins1AdjAmt2 As Decimal, ByRef ins1AdjAmt3 As Decimal, ByRef ins1AdjAmt4 As Decimal, ByRef ins1GroupCode1 As String, _
                                    ByRef ins1GroupCode2 As String, ByRef ins1GroupCode3 As String, _
                                    ByRef ins1GroupCode4 As String, ByRef ins2ReasonCode1 As String, _
                                    ByRef ins2ReasonCode2 As String, ByRef ins2ReasonCode3 As String, _
                                    ByRef ins2ReasonCode4 As String, ByRef ins2AdjAmt1 As Decimal, ByRef ins2AdjAmt2 As Decimal, ByRef ins2AdjAmt3 As Decimal, _
                                    ByRef ins2AdjAmt4 As Decimal, _
                                    ByRef ins2GroupCode1 As String, ByRef ins2GroupCode2 As String, _
                                    ByRef ins2GroupCode3 As String, ByRef ins2GroupCode4 As String, _
                     ByRef ins1AdjudicationDt As Date, ByRef ins2AdjudicationDt As Date, ByVal InsuranceLevel As String)


        ' Every output starts blank: Nothing is empty for String, 0 for Decimal and the minimum
        ' date for Date. A line with no detail row therefore yields no CAS segments. When several
        ' rows match, the last one read wins.
        ins1ReasonCode1 = Nothing
        ins1ReasonCode2 = Nothing
        ins1ReasonCode3 = Nothing
        ins1ReasonCode4 = Nothing
        ins1AdjAmt1 = Nothing
        ins1AdjAmt2 = Nothing
        ins1AdjAmt3 = Nothing
        ins1AdjAmt4 = Nothing
        ins_paid_amount = Nothing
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


        ' Selects one payment detail by payment and detail id; its 26 columns map one-to-one to
        ' the ByRef outputs assigned below.
        Dim sql As String = "SELECT ins1_adj_reason_code_1, ins1_adj_reason_code_2, " & _
        " ins1_adj_reason_code_3, ins1_adj_reason_code_4, ins1_adjudication_dt, ins1_adj_amt_1," & _
        " ins1_adj_amt_2, ins1_adj_amt_3, ins1_adj_amt_4, ins1_adj_group_code_1, ins1_adj_group_code_2," & _
        " ins1_adj_group_code_3, ins1_adj_group_code_4, ins2_adj_reason_code_1, ins2_adj_reason_code_2, " & _
        " ins2_adj_reason_code_3, ins2_adj_reason_code_4, ins2_adjudication_dt, ins2_adj_amt_1, ins2_adj_amt_2," & _
        " ins2_adj_amt_3, ins2_adj_amt_4, ins2_adj_group_code_1, ins2_adj_group_code_2, ins2_adj_group_code_3," & _
        " ins2_adj_group_code_4 FROM " & _
         " patient_payment_detail WHERE payment_id = " & PaymentId.ToString & " and detail_id = " & detailId.ToString
        Dim dr As SqlClient.SqlDataReader
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            ins1ReasonCode1 = swglobals.sNullToEmpty(dr.Item("ins1_adj_reason_code_1"))
            ins1ReasonCode2 = swglobals.sNullToEmpty(dr.Item("ins1_adj_reason_code_2"))
            ins1ReasonCode3 = swglobals.sNullToEmpty(dr.Item("ins1_adj_reason_code_3"))
            ins1ReasonCode4 = swglobals.sNullToEmpty(dr.Item("ins1_adj_reason_code_4"))
            ins1AdjAmt1 = swglobals.decNullToZero(dr.Item("ins1_adj_amt_1"))
            ins1AdjAmt2 = swglobals.decNullToZero(dr.Item("ins1_adj_amt_2"))
            ins1AdjAmt3 = swglobals.decNullToZero(dr.Item("ins1_adj_amt_3"))
            ins1AdjAmt4 = swglobals.decNullToZero(dr.Item("ins1_adj_amt_4"))
            ins1GroupCode1 = swglobals.sNullToEmpty(dr.Item("ins1_adj_group_code_1"))
            ins1GroupCode2 = swglobals.sNullToEmpty(dr.Item("ins1_adj_group_code_2"))
            ins1GroupCode3 = swglobals.sNullToEmpty(dr.Item("ins1_adj_group_code_3"))
            ins1GroupCode4 = swglobals.sNullToEmpty(dr.Item("ins1_adj_group_code_4"))
            ins2ReasonCode1 = swglobals.sNullToEmpty(dr.Item("ins2_adj_reason_code_1"))
            ins2ReasonCode2 = swglobals.sNullToEmpty(dr.Item("ins2_adj_reason_code_2"))
            ins2ReasonCode3 = swglobals.sNullToEmpty(dr.Item("ins2_adj_reason_code_3"))
            ins2ReasonCode4 = swglobals.sNullToEmpty(dr.Item("ins2_adj_reason_code_4"))
            ins2AdjAmt1 = swglobals.decNullToZero(dr.Item("ins2_adj_amt_1"))
            ins2AdjAmt2 = swglobals.decNullToZero(dr.Item("ins2_adj_amt_2"))
            ins2AdjAmt3 = swglobals.decNullToZero(dr.Item("ins2_adj_amt_3"))
            ins2AdjAmt4 = swglobals.decNullToZero(dr.Item("ins2_adj_amt_4"))
            ins2GroupCode1 = swglobals.sNullToEmpty(dr.Item("ins2_adj_group_code_1"))
            ins2GroupCode2 = swglobals.sNullToEmpty(dr.Item("ins2_adj_group_code_2"))
            ins2GroupCode3 = swglobals.sNullToEmpty(dr.Item("ins2_adj_group_code_3"))
            ins2GroupCode4 = swglobals.sNullToEmpty(dr.Item("ins2_adj_group_code_4"))

            ins1AdjudicationDt = swglobals.dtNullToEmpty(dr.Item("ins1_adjudication_dt"))
            ins2AdjudicationDt = swglobals.dtNullToEmpty(dr.Item("ins2_adjudication_dt"))

        Loop
        dr.Close()
        ' A SUM without GROUP BY always returns one row, NULL when nothing matches, so
        ' primary_paid_charge_amt is overwritten on every call. The sum covers only this claim and
        ' this service line.
        sql = "SELECT sum(trans_amt) from insurance_payment_distribution where claim_id = " & SqlId(sClaimId) & " and trans_code = 'PrimInsPayment' and detail_id = " & detailId.ToString
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            primary_paid_charge_amt = swglobals.decNullToZero(dr.Item(0))
        Loop
        dr.Close()
        ' Secondary payments are summed only for tertiary claims, where AddReasons writes a second
        ' SVD; for other levels the field keeps its earlier value.
        If InsuranceLevel = "T" Then
            sql = "SELECT sum(trans_amt) from insurance_payment_distribution where claim_id = " & SqlId(sClaimId) & " and trans_code = 'SecInsPayment' and detail_id = " & detailId.ToString
            dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
            Do While dr.Read
                secondary_paid_charge_amt = swglobals.decNullToZero(dr.Item(0))
            Loop
            dr.Close()
        End If

    End Sub

    ''' <summary>
    ''' Appends adjudication for one service line after its SV2 block: an SVD with the payer id, the
    ''' line's paid amount to two decimals, the procedure with modifiers and a unit count of 1, then
    ''' the CAS segments and DTP*573. No BREAK_LINE precedes the SVD.
    ''' </summary>
    Public Sub AddReasons(ByRef sSubmission As String, ByVal service_id As String, ByVal charge_modifiers As String)
        sSubmission &= "SVD*" & primary_payer_id & "*" & primary_paid_charge_amt.ToString("0.00") & "*HC:" & service_id & charge_modifiers & "**1~"

        ' A CAS is written only when the reason code is non-empty and the amount is non-zero,
        ' since a Decimal equals Nothing only at 0. Reason 45 with amount 0 is skipped, while a
        ' negative amount is kept.
        If Not ins1_reason_code_1 = Nothing And Not ins1_adj_amt_1 = Nothing Then
            sSubmission += Reason(ins1_reason_code_1, ins1_adj_amt_1, ins1_group_code_1)
            iSegmentCount += 1
        End If

        If Not ins1_reason_code_2 = Nothing And Not ins1_adj_amt_2 = Nothing Then
            sSubmission += Reason(ins1_reason_code_2, ins1_adj_amt_2, ins1_group_code_2)
            iSegmentCount += 1
        End If

        If Not ins1_reason_code_3 = Nothing And Not ins1_adj_amt_3 = Nothing Then
            sSubmission += Reason(ins1_reason_code_3, ins1_adj_amt_3, ins1_group_code_3)
            iSegmentCount += 1
        End If

        If Not ins1_reason_code_4 = Nothing And Not ins1_adj_amt_4 = Nothing Then
            sSubmission += Reason(ins1_reason_code_4, ins1_adj_amt_4, ins1_group_code_4)
            iSegmentCount += 1
        End If

        ' With no detail row, the date is Date's default and prints as 00010101.
        sSubmission = sSubmission & "DTP*573*D8*" & ins1_adjudication_date.ToString("yyyyMMdd") & "~"
        ' Counts the SVD and this DTP together.
        iSegmentCount += 2

        'Insurance two reasons
        If insurance_level = "T" Then
            sSubmission &= "SVD*" & secondary_payer_id & "*" & secondary_paid_charge_amt.ToString("0.00") & "*HC:" & service_id & charge_modifiers & "**1~"

            If Not ins2_reason_code_1 = Nothing And Not ins2_adj_amt_1 = Nothing Then
                sSubmission += Reason(ins2_reason_code_1, ins2_adj_amt_1, ins2_group_code_1)
                iSegmentCount += 1
            End If

            If Not ins2_reason_code_2 = Nothing And Not ins2_adj_amt_2 = Nothing Then
                sSubmission += Reason(ins2_reason_code_2, ins2_adj_amt_2, ins2_group_code_2)
                iSegmentCount += 1
            End If

            If Not ins2_reason_code_3 = Nothing And Not ins2_adj_amt_3 = Nothing Then
                sSubmission += Reason(ins2_reason_code_3, ins2_adj_amt_3, ins2_group_code_3)
                iSegmentCount += 1
            End If

            If Not ins2_reason_code_4 = Nothing And Not ins2_adj_amt_4 = Nothing Then
                sSubmission += Reason(ins2_reason_code_4, ins2_adj_amt_4, ins2_group_code_4)
                iSegmentCount += 1
            End If

            sSubmission = sSubmission & "DTP*573*D8*" & ins2_adjudication_date.ToString("yyyyMMdd") & "~"
            iSegmentCount += 2
        End If
    End Sub

    ''' <summary>
    ''' Turns a string of pointer letters into colon-separated numbers through PointerDeCoder, so
    ''' ABD gives 1:2:4. A character outside A to Z yields an empty component, so A1 gives 1:. Any
    ''' error shows the patient's name and is rethrown.
    ''' </summary>
    Private Function GetPointerSegment(ByVal pointers As String) As String
        Dim pointer As String = ""
        Dim i As Integer = 0
        Try
            For Each letter As Char In pointers
                If i = 0 Then
                    pointer += PointerDeCoder(letter)
                Else
                    pointer += ":" + PointerDeCoder(letter)
                End If
                i += 1
            Next
        Catch ex As Exception
            MessageBox.Show("Error getting diagnosis for: " & patient_last_name & ", " & patient_first_name)
            Throw
        End Try

        Return pointer
    End Function

    Public Function Service _
            (ByVal line As Integer, ByVal line_procedure_code As String, ByVal line_date_time_period_yy As String,
             ByVal line_date_time_period_mm As String, ByVal line_date_time_period_dd As String,
             ByVal line_item_control_number As String, ByVal monetary_amount_dollar As String, ByVal monetary_amount_cents As String, ByVal composite_diagnosis_code_pointer As String,
             ByVal days_or_units As String, ByVal place_of_service As String, ByVal charge_modifiers As String)

        ' Writes one service line as four counted segments: LX, SV2, DTP*472 and REF*6R. SV2 holds
        ' the claim's RevenueCode, the procedure with modifiers, the amount as dollars text plus
        ' cents text, the unit qualifier UN and the unit count.
        If bNoPlaceServiceSv1 Then place_of_service = ""
        ' Spaces are removed, so a dollars box of " 80" and units of "1 " become 80 and 1.
        monetary_amount_dollar = monetary_amount_dollar.Replace(" ", "")
        days_or_units = days_or_units.Replace(" ", "")

        service_line = "" & BREAK_LINE
        service_line = service_line & "LX*" & line.ToString & "~" & BREAK_LINE
        service_line = service_line & "SV2*" & RevenueCode & "*HC:" & line_procedure_code & charge_modifiers & "*" & monetary_amount_dollar & monetary_amount_cents & "*UN*" & days_or_units & "~" & BREAK_LINE
        service_line = service_line & "DTP*472*D8*" & line_date_time_period_yy & line_date_time_period_mm & line_date_time_period_dd & "~" & BREAK_LINE
        service_line = service_line & "REF*6R*" & line_item_control_number & "~" & BREAK_LINE

        iSegmentCount += 4

        Return service_line
    End Function
    ''' <summary>
    ''' Closes the single transaction set, functional group and interchange. SE01 is the running
    ''' count, which already includes SE itself through Header. GE01 and IEA01 are 1 because the
    ''' file has exactly one of each inner envelope, and all three repeat the shared control number.
    ''' </summary>
    Public Function Footer()
        Dim footer_text As String

        footer_text = "" & BREAK_LINE
        footer_text = footer_text & "SE*" & iSegmentCount.ToString & "*" & batch_id_buffered_with_zeroes & "~" & BREAK_LINE
        footer_text = footer_text & "GE*1*" & batch_id_buffered_with_zeroes & "~" & BREAK_LINE
        footer_text = footer_text & "IEA*1*" & batch_id_buffered_with_zeroes & "~" & BREAK_LINE

        Return footer_text
    End Function

    ''' <summary>
    ''' Builds the billing provider HL with PRV, NM1*85, N3, N4, REF and PER, then an NM1*87 block
    ''' that repeats the billing address. The base five counts HL, NM1, N3, N4 and REF; each
    ''' optional segment adds one where it is appended.
    ''' </summary>
    Public Function Loop_2010A_billing_provider(ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps))
        iSegmentCount += 5
        HL_parent_id_prov = iLoopCount.ToString()

        billing_provider = "" & BREAK_LINE
        ' HL*n**20*1 has no parent, level 20, and a child level that follows.
        billing_provider = billing_provider & "HL*" & iLoopCount.ToString() & "**20*1~" & BREAK_LINE

        Dim id_code_type As String = ""
        ' False gives EI in the REF; True gives SY.
        If tax_num_is_ssn = False Then 'EIN
            id_code_type = "EI"
        Else
            id_code_type = "SY" 'SSN
        End If

        If bSendTaxonomy And TaxonomyType = "Billing" And ProviderTaxonomy <> "" Then
            billing_provider = billing_provider & "PRV*BI*PXC*" & ProviderTaxonomy & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        ' A facility taxonomy from the insurance row adds a second PRV*BI, independent of
        ' bSendTaxonomy.
        If FacilityTaxonomy <> "" Then
            billing_provider = billing_provider & "PRV*BI*PXC*" & FacilityTaxonomy & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        ' The code is the string 1 or 2 compared with an integer, which Visual Basic converts
        ' numerically; GetSubmissionData only ever sets one of those two values.
        If billing_provider_identification_code = 1 Then
            billing_provider = billing_provider & "NM1*85*" & billing_provider_identification_code & "*" & billing_provider_last_name & "*" & billing_provider_first_name & "****XX*" & billing_provider_npi & "~" & BREAK_LINE
            bBillerIsPerson = True
        ElseIf billing_provider_identification_code = 2 Then
            billing_provider = billing_provider & "NM1*85*" & billing_provider_identification_code & "*" & billing_provider_office_name & "*****XX*" & billing_provider_npi & "~" & BREAK_LINE
        End If

        ' N3-02 is added only when the suite field is non-empty.
        If billing_provider_suite = Nothing Then
            billing_provider = billing_provider & "N3*" & billing_provider_address & "~" & BREAK_LINE
        Else
            billing_provider = billing_provider & "N3*" & billing_provider_address & "*" & billing_provider_suite & "~" & BREAK_LINE
        End If

        billing_provider = billing_provider & "N4*" & billing_provider_city & "*" & billing_provider_state & "*" & billing_provider_zip & "~" & BREAK_LINE
        billing_provider = billing_provider & "REF*" & id_code_type & "*" & billing_provider_tax_id & "~" & BREAK_LINE

        If bIncludePERICProviderSegment Then
            ' The contact name is the form's charge provider first and last name; the phone comes
            ' from the clearinghouse row.
            billing_provider = billing_provider & "PER*IC*" & aFormFields.Item("charge_prov_first").Text & " " & aFormFields.Item("charge_prov_last").Text & "*TE*" & contact_phone & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        ' Counts the NM1*87, N3 and N4 below.
        iSegmentCount += 3
        billing_provider = billing_provider & "NM1*87*2*" & "~" & BREAK_LINE
        If billing_provider_suite = Nothing Then
            billing_provider = billing_provider & "N3*" & billing_provider_address & "~" & BREAK_LINE
        Else
            billing_provider = billing_provider & "N3*" & billing_provider_address & "*" & billing_provider_suite & "~" & BREAK_LINE
        End If
        billing_provider = billing_provider & "N4*" & billing_provider_city & "*" & billing_provider_state & "*" & billing_provider_zip & "~" & BREAK_LINE
        ' Advances the HL counter for the subscriber loop.
        iLoopCount = iLoopCount + 1
        Return billing_provider
    End Function

    ''' <summary>
    ''' Builds the pay-to address block of NM1*87, N3 and N4 from the provider row read by
    ''' GetPayToAddress. It has no HL, so iLoopCount is untouched.
    ''' </summary>
    Public Function Loop_2010AB_pay_to()
        iSegmentCount += 3
        PayTo = "" & BREAK_LINE
        PayTo = PayTo & "NM1*87*2" & "~" & BREAK_LINE
        If PayToAddress2 = Nothing Then
            PayTo = PayTo & "N3*" & PayToAddress1 & "~" & BREAK_LINE
        Else
            PayTo = PayTo & "N3*" & PayToAddress1 & "*" & PayToAddress2 & "~" & BREAK_LINE
        End If
        PayTo = PayTo & "N4*" & PayToCity & "*" & PayToState & "*" & PayToZip & "~" & BREAK_LINE
        Return PayTo
    End Function

    ''' <summary>
    ''' Builds the subscriber HL under the billing provider, with SBR, NM1*IL, N3, N4 and DMG. The
    ''' HL child code is 1 when the patient is not the subscriber, because a patient HL then
    ''' follows.
    ''' </summary>
    Public Function Loop_2000B_subscriber(ByVal type As String, ByVal policy_no As String, Optional ByVal group_no As String = "", Optional ByVal group_name As String = "")


        HL_parent_id_subs = iLoopCount.ToString()
        Dim is_dependent As String = "0"
        If self_insured = False Then
            is_dependent = "1"
        End If
        subscriber = "" & BREAK_LINE
        subscriber = subscriber & "HL*" & iLoopCount.ToString() & "*" & HL_parent_id_prov & "*22*" & is_dependent & "~" & BREAK_LINE
        ' The four asterisks after SBR05 carry payer_type_code into SBR09; SBR02 is 18 for self
        ' and empty otherwise.
        subscriber = subscriber & "SBR*" & type & "*" & GetRelationCode() & "*" & group_no & "*" & group_name & "*" & insurance_type_code & "****" & payer_type_code & "~" & BREAK_LINE

        ' policy_no is subscriber_insurance_id from Submission, sent with qualifier MI.
        subscriber = subscriber & "NM1*IL*1*" & subscriber_last_name & "*" & subscriber_first_name & "*" & subscriber_initial & "***MI*" & policy_no & "~" & BREAK_LINE

        If subscriber_address_line_2 = Nothing Then
            subscriber = subscriber & "N3*" & subscriber_address_line_1 & "~" & BREAK_LINE
        Else
            subscriber = subscriber & "N3*" & subscriber_address_line_1 & "*" & subscriber_address_line_2 & "~" & BREAK_LINE
        End If

        subscriber = subscriber & "N4*" & subscriber_city & "*" & subscriber_state & "*" & subscriber_zip & "~" & BREAK_LINE

        ' DMG is dropped for a dependent only when the insurance asks for it. The count is five
        ' without DMG and six with it: HL, SBR, NM1, N3, N4 and DMG.
        If bNoDMG2010baWhenNonSelf And self_insured = False Then
            iSegmentCount += 5
        Else
            subscriber = subscriber & "DMG*D8*" & subscriber_date_of_birth & "*" & subscriber_sex & "~" & BREAK_LINE
            iSegmentCount += 6
        End If
        iLoopCount = iLoopCount + 1
        Return subscriber
    End Function

    ''' <summary>
    ''' Gives SBR02: 18 when the patient is the subscriber, empty otherwise.
    ''' </summary>
    Private Function GetRelationCode() As String
        If self_insured Then
            Return "18"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Builds the patient HL under the subscriber, only for dependents. A self-insured claim
    ''' returns empty text without counting segments or advancing iLoopCount.
    ''' </summary>
    Public Function Loop_2000C_patient()
        If self_insured Then
            'return empty string if the patient is the member
            Return ""
        End If
        ' Six segments: HL, PAT, NM1, N3, N4 and DMG.
        iSegmentCount += 6

        sPatient = "" & BREAK_LINE
        sPatient = sPatient & "HL*" & iLoopCount.ToString() & "*" & HL_parent_id_subs & "*23*0~" & BREAK_LINE
        ' The relation code set in GetSubmissionData: spouse 01, child 19, other G8. If no box was
        ' marked, the code is empty.
        sPatient = sPatient & "PAT*" & patient_relation_to_subscriber_code & "~" & BREAK_LINE
        sPatient = sPatient & "NM1*QC*1*" & patient_last_name & "*" & patient_first_name & "~" & BREAK_LINE

        If patient_address2 = Nothing Then
            sPatient = sPatient & "N3*" & patient_address & "~" & BREAK_LINE
        Else
            sPatient = sPatient & "N3*" & patient_address & "*" & patient_address2 & "~" & BREAK_LINE
        End If

        sPatient = sPatient & "N4*" & patient_city & "*" & patient_state & "*" & patient_zip & "~" & BREAK_LINE
        sPatient = sPatient & "DMG*D8*" & patient_date_of_birth & "*" & patient_sex & "~" & BREAK_LINE

        iLoopCount = iLoopCount + 1

        Return sPatient
    End Function
    ''' <summary>
    ''' Builds the payer name with NM1*PR, N3 and N4, counted as three, plus an optional REF that
    ''' carries the billing provider's other id. No BREAK_LINE follows the REF text.
    ''' </summary>
    Public Function Loop_2010BB_payer_name()
        iSegmentCount += 3

        payer = "" & BREAK_LINE
        payer = payer & "NM1*PR*2*" & insurance_name & "*****PI*" & insurance_payer_id & "~" & BREAK_LINE


        If insurance_address2 = Nothing Then
            payer = payer & "N3*" & insurance_address & "~" & BREAK_LINE
        Else
            payer = payer & "N3*" & insurance_address & "*" & insurance_address2 & "~" & BREAK_LINE
        End If

        payer = payer & "N4*" & insurance_city & "*" & insurance_state & "*" & insurance_zip & "~" & BREAK_LINE
        If Not billing_provider_id_qual = "" Then
            iSegmentCount += 1
            payer = payer & "REF*" & billing_provider_id_qual & "*" & billing_provider_qual & "~"
        End If
        Return payer
    End Function

    ''' <summary>
    ''' Maps 0 to 10; any other value, empty included, maps to 9.
    ''' </summary>
    Private Function ICD_level(ByVal icd_ind As String) As Integer
        If icd_ind = "0" Then
            Return 10
        Else
            Return 9
        End If
    End Function

    ''' <summary>
    ''' Builds the claim loop: CLM, DTP*434, CL1, REF segments, optional AMT and CR2, the diagnosis
    ''' HI, an optional occurrence HI and two provider NM1 segments. The two segments counted first
    ''' are CLM and the diagnosis HI; every other segment counts itself where it is appended.
    ''' </summary>
    Public Function Loop_2300_claim_information(ByVal claim_no As String, ByVal charge_total As Decimal, ByVal charge_cents As String, ByVal a As String, ByVal b As String, ByVal c As String, ByVal d As String, ByVal e As String, ByVal f As String, _
                                                ByVal g As String, ByVal h As String, ByVal i As String, ByVal j As String, ByVal k As String, ByVal l As String, ByVal icd_ind As String, ByVal ResubmissionCode As String, ByVal OriginalReferenceNo As String, ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps))
        iSegmentCount = iSegmentCount + 2
        Dim result As String
        Dim x, y As String
        Dim charge_disposition As String = ""
        ' Starts at 3 and becomes 7 or 8 from the resubmission code. It is never 1, so REF*F8
        ' depends only on an original reference number being present.
        Dim frequency_code As String = "3"

        If bAcceptAssignment Then
            charge_disposition = "A"
        Else
            charge_disposition = "C"
        End If

        If bReleaseFunds Then
            y = "Y"
        Else
            y = "N"
        End If

        If ResubmissionCode = "7" Then
            frequency_code = "7"
        ElseIf ResubmissionCode = "8" Then
            frequency_code = "8"
        End If

        'select diagnostic qualifier use "abk" instead of "BN"
        x = ""
        ' Sets the diagnosis qualifier prefix. An icd_ind of 0 adds A, so codes go out as ABK and
        ' ABF; 9 or anything else leaves BK and BF.
        If icd_ind = "9" Then
            x = ""
        ElseIf icd_ind = "0" Then
            x = "A"
        End If

        result = "" & BREAK_LINE

        If bAutoAccident Then
            ' Dollars and cents are joined as text, so a charge of 125 with cents 50 gives 125.50.
            ' This accident form adds assignment, release, signature and the AA cause; the other
            ' form ends after the two Y elements.
            result = result & "CLM*" & patient_acct_num & "*" & charge_total.ToString & "." & charge_cents & "***" & TypeOfBill1 & ":A:" & TypeOfBill2 & "**A*Y*Y*" & charge_disposition & "*" & y & "*Y" & PatientSigOnFile & "*AA"
            ' The accident state becomes the fourth component of the AA composite, written as
            ' AA::: followed by the state.
            If AutoAccidentState <> "" Then
                result &= ":::" & AutoAccidentState
            End If
            result &= "~" & BREAK_LINE
        Else
            result = result & "CLM*" & patient_acct_num & "*" & charge_total.ToString & "." & charge_cents & "***" & TypeOfBill1 & ":A:" & TypeOfBill2 & "**A*Y*Y~" & BREAK_LINE
        End If

        ' ClaimFromDt and ClaimToDt come from GetAdditionalInsuranceFlags. If that query found no
        ' row, they still hold the previous claim's dates.
        result = result & "DTP*434*RD8*" & ClaimFromDt & "-" & ClaimToDt & "~"
        iSegmentCount += 1

        result = result & "CL1*" & AdmissionType & "*" & AdmissionSource & "*" & AdmissionStatus & "~"
        iSegmentCount += 1

        ' REF*EA carries the patient id from the form.
        result += "REF*EA*" & sPatientId & "~"
        iSegmentCount += 1

        ' AMT*F5 sends the summed payment total from GetPatientPaymentAmt when the insurance asks
        ' for it.
        If bIncludeAMTF5Segment Then
            Dim paid_amt As Decimal = GetPatientPaymentAmt()
            result = result & "AMT*F5*" & paid_amt.ToString & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        If Not insurance_prior_authorization = Nothing Then
            result = result & "REF*G1*" & insurance_prior_authorization & "~" & BREAK_LINE
            iSegmentCount += 1
        End If

        If Not clia_number = Nothing Then
            result = result & "REF*X4*" & clia_number & "~" & BREAK_LINE
            iSegmentCount += 1
        End If


        If frequency_code <> "1" Then
            If OriginalReferenceNo <> "" Then
                result = result & "REF*F8*" & OriginalReferenceNo & "~" & BREAK_LINE
                iSegmentCount += 1
            End If
        End If

        If bSendCR2Segment Then
            If ConditionCode <> "" Then
                ' CR2 followed by eight separators places the condition code in CR208.
                result = result & "CR2********" & ConditionCode & "~"
                iSegmentCount += 1
            End If
        End If

        ' The first diagnosis always opens HI with BK. Each further non-empty code adds a BF
        ' component and empty ones are skipped, so a gap in the list leaves no empty element.
        result = result & "HI*" & x & "BK:" & a
        If Not b = "" Then
            result = result & "*" & x & "BF:" & b & BREAK_LINE
        End If
        If Not c = "" Then
            result = result & "*" & x & "BF:" & c & BREAK_LINE
        End If
        If Not d = "" Then
            result = result & "*" & x & "BF:" & d & BREAK_LINE
        End If
        If Not e = "" Then
            result = result & "*" & x & "BF:" & e & BREAK_LINE
        End If
        If Not f = "" Then
            result = result & "*" & x & "BF:" & f & BREAK_LINE
        End If
        If Not g = "" Then
            result = result & "*" & x & "BF:" & g & BREAK_LINE
        End If
        If Not h = "" Then
            result = result & "*" & x & "BF:" & h & BREAK_LINE
        End If
        If Not i = "" Then
            result = result & "*" & x & "BF:" & i & BREAK_LINE
        End If
        If Not j = "" Then
            result = result & "*" & x & "BF:" & j & BREAK_LINE
        End If
        If Not k = "" Then
            result = result & "*" & x & "BF:" & k & BREAK_LINE
        End If
        If Not l = "" Then
            result = result & "*" & x & "BF:" & l & BREAK_LINE
        End If

        result = result & "~"

        ' Occurrence codes are sent only together with their dates. The first one written opens
        ' the HI segment; the closing "~" and the segment count follow when any was written.
        Dim occ_sep As String = "HI*"
        ' With codes 1 and 3 set and dated, this produces HI*BH:code1:D8:date1*BH:code3:D8:date3~.
        If Not OccurenceCode1 = "" And Not OccurenceDt1 = "" Then
            result = result & occ_sep & "BH:" & OccurenceCode1 & ":" & "D8" & ":" & OccurenceDt1
            occ_sep = "*"
        End If
        If Not OccurenceCode2 = "" And Not OccurenceDt2 = "" Then
            result = result & occ_sep & "BH:" & OccurenceCode2 & ":" & "D8" & ":" & OccurenceDt2
            occ_sep = "*"
        End If
        If Not OccurenceCode3 = "" And Not OccurenceDt3 = "" Then
            result = result & occ_sep & "BH:" & OccurenceCode3 & ":" & "D8" & ":" & OccurenceDt3
            occ_sep = "*"
        End If
        If Not OccurenceCode4 = "" And Not OccurenceDt4 = "" Then
            result = result & occ_sep & "BH:" & OccurenceCode4 & ":" & "D8" & ":" & OccurenceDt4
            occ_sep = "*"
        End If

        If occ_sep = "*" Then

            result = result & "~"
            iSegmentCount += 1
        End If

        ' Both provider NM1 segments are always written, even when the form fields are empty.
        ' Segment 71 uses the referring provider fields and 72 the charge provider fields, each
        ' with an XX NPI.
        result = result & "NM1*71*1*" & aFormFields.Item("refer_provider_last").Text & "*" & aFormFields.Item("refer_provider_first").Text & "****XX*" & aFormFields.Item("refer_provider_npi").Text & "~" & BREAK_LINE

        result = result & "NM1*72*1*" & aFormFields.Item("charge_prov_last").Text & "*" & aFormFields.Item("charge_prov_first").Text & "****XX*" & aFormFields.Item("charge_npi1").Text & "~" & BREAK_LINE
        iSegmentCount += 2

        Return result

    End Function


    ''' <summary>
    ''' Maps uppercase A to Z onto 1 to 26; lowercase letters and any other character give an empty
    ''' string.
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
    ''' Builds output only when a referring NPI is present. The NM1 uses DK or DN, chosen by
    ''' bUseDKRenderingProvider, and a REF follows when an id is entered, with refer_provider_lbl as
    ''' its qualifier. Each segment counts one, and no BREAK_LINE is appended.
    ''' </summary>
    Public Function Loop_2310A_referring_provider(ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps))
        'check if loop 2310A is needed
        Dim result As String = ""
        If aFormFields.Item("refer_provider_npi").Text <> Nothing Then
            iSegmentCount = iSegmentCount + 1
            If bUseDKRenderingProvider Then
                result = "NM1*DK*1*" & aFormFields.Item("refer_provider_last").Text & "*" & aFormFields.Item("refer_provider_first").Text & "*" & aFormFields.Item("ref_provider_middle").Text & "***XX*" & aFormFields.Item("refer_provider_npi").Text & "~"
            Else
                result = "NM1*DN*1*" & aFormFields.Item("refer_provider_last").Text & "*" & aFormFields.Item("refer_provider_first").Text & "*" & aFormFields.Item("ref_provider_middle").Text & "***XX*" & aFormFields.Item("refer_provider_npi").Text & "~"
            End If

            If aFormFields.Item("refer_provider_ein").Text <> Nothing Then
                iSegmentCount = iSegmentCount + 1
                result = result & "REF*" & aFormFields.Item("refer_provider_lbl").Text & "*" & aFormFields.Item("refer_provider_ein").Text & "~"
            End If
        End If

        Return result


    End Function

    ''' <summary>
    ''' Builds the rendering provider NM1*82 with an optional REF. It returns nothing when a
    ''' supervising provider is sent, unless forced, or when no charge NPI is entered. It also
    ''' returns nothing, unless forced, when a person biller's NPI equals the charge NPI.
    ''' </summary>
    Public Function Loop_2310B_rendering_provider(ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps))
        'check if loop 2310B is needed
        Dim result As String = ""
        Dim provider_last_name As String = ""
        Dim provider_first_name As String = ""
        Dim provider_middle_name As String = ""
        If bSendSupervisingProvider And Not bForceNM1_82 Then
            Return ""
        End If
        ' Force the NM1*82 segment if the rendering provider is specified and matches the billing provider. Ref tracker 388 comment 78.
        If Not aFormFields.Item("charge_npi1").Text = Nothing Then
            If bBillerIsPerson = True And aFormFields.Item("charge_npi1").Text.Trim = billing_provider_npi.Trim And Not bForceNM1_82 Then
                Return ""
            Else
                result = "" & BREAK_LINE
                ' The person form needs the person flag and no facility override; otherwise the
                ' charge provider name goes out as an organization.
                If is_rend_prov_person And Not bNM1_82_as_facility Then
                    iSegmentCount = iSegmentCount + 1
                    result = result & "NM1*82*1*" & aFormFields.Item("charge_prov_last").Text & "*" & aFormFields.Item("charge_prov_first").Text & "*" & aFormFields.Item("charge_prov_mid").Text & "***XX*" & _
                    aFormFields.Item("charge_npi1").Text & "~" & BREAK_LINE
                Else
                    iSegmentCount = iSegmentCount + 1
                    result = result & "NM1*82*2*" & aFormFields.Item("charge_prov_name").Text & "*****XX*" & _
                    aFormFields.Item("charge_npi1").Text & "~" & BREAK_LINE
                End If

                ' The REF qualifier is charge_qual_id1 and its value charge_qual1; both must be
                ' set.
                If Not aFormFields.Item("charge_qual1").Text = Nothing And Not aFormFields.Item("charge_qual_id1").Text = Nothing Then
                    iSegmentCount = iSegmentCount + 1
                    result = result & "REF*" & aFormFields.Item("charge_qual_id1").Text & "*" & aFormFields.Item("charge_qual1").Text & "~"
                End If

                Return result
            End If
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Adds a performing PRV*AT when configured. It then always writes the service facility NM1*77,
    ''' N3 and N4 and a referring NM1*DN from the form, each counting one. The NM1*DN is written
    ''' even when its form fields are empty.
    ''' </summary>
    Public Function Loop_2310B_prv_segment(ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps))
        ' add taxonomy code "PXC"
        Dim result As String = ""
        If bSendTaxonomy And TaxonomyType = "Performing" And ProviderTaxonomy <> "" Then
            result = "PRV*AT*PXC*" & ProviderTaxonomy & "~" & BREAK_LINE
            iSegmentCount = iSegmentCount + 1
        End If

        iSegmentCount = iSegmentCount + 1
        result = result & "NM1*77*2*" & service_facility_organization_name & "*****XX*" & service_location_npi_number & "~" & BREAK_LINE

        If service_location_address2 = Nothing Then
            iSegmentCount = iSegmentCount + 1
            result = result & "N3*" & service_location_address1 & "~" & BREAK_LINE
        Else
            iSegmentCount = iSegmentCount + 1
            result = result & "N3*" & service_location_address1 & "*" & service_location_address2 & "~" & BREAK_LINE
        End If

        iSegmentCount = iSegmentCount + 1
        result = result & "N4*" & service_location_city & "*" & service_location_state & "*" & service_location_zip & "~" & BREAK_LINE

        iSegmentCount = iSegmentCount + 1
        result = result & "NM1*DN*1*" & aFormFields.Item("refer_provider_last").Text & "*" & aFormFields.Item("refer_provider_first").Text & "*" & aFormFields.Item("ref_provider_middle").Text & "***XX*" & aFormFields.Item("refer_provider_npi").Text & "~"

        Return result

    End Function


    ''' <summary>
    ''' Builds output only with the force flag: another NM1*77 block from the office fields, plus a
    ''' REF using office_qual_id when the office has another id.
    ''' </summary>
    Public Function Loop_2310C_service_facility()
        'check if loop 2310C is needed
        If bForceNM1_77 = False Then
            Return ""
        Else
            service_facility_location_name = "" & BREAK_LINE
            iSegmentCount = iSegmentCount + 1
            service_facility_location_name = service_facility_location_name & "NM1*77*2*" & service_facility_organization_name & "*****XX*" & service_location_npi_number & "~" & BREAK_LINE

            If service_location_address2 = Nothing Then
                iSegmentCount = iSegmentCount + 1
                service_facility_location_name = service_facility_location_name & "N3*" & service_location_address1 & "~" & BREAK_LINE
            Else
                iSegmentCount = iSegmentCount + 1
                service_facility_location_name = service_facility_location_name & "N3*" & service_location_address1 & "*" & service_location_address2 & "~" & BREAK_LINE
            End If
            iSegmentCount = iSegmentCount + 1
            service_facility_location_name = service_facility_location_name & "N4*" & service_location_city & "*" & service_location_state & "*" & service_location_zip & "~" & BREAK_LINE
            If Not service_location_commercial_number = Nothing Then
                iSegmentCount = iSegmentCount + 1
                service_facility_location_name = service_facility_location_name & "REF*" & office_qual_id & "*" & service_location_commercial_number & "~" & BREAK_LINE
            End If
            Return service_facility_location_name

        End If
    End Function
    ''' <summary>
    ''' Builds the supervising provider NM1*DQ from the charge provider fields, only when the
    ''' insurance asks for it.
    ''' </summary>
    Public Function Loop_2310D_supervising_provider(ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps))
        'check if loop 2310D is needed
        supervising_provider = "" & BREAK_LINE

        If bSendSupervisingProvider = False Then
            Return ""
        End If

        iSegmentCount = iSegmentCount + 1
        supervising_provider = supervising_provider & "NM1*DQ*1*" & aFormFields.Item("charge_prov_last").Text & "*" & aFormFields.Item("charge_prov_first").Text & "*" & aFormFields.Item("charge_prov_mid").Text & "***XX*" & aFormFields.Item("charge_npi1").Text & "~" & BREAK_LINE
        Return supervising_provider
    End Function

    ''' <summary>
    ''' Builds the other-payer loop for level P or S. It loads that coverage through
    ''' GetPriorSubscriberInfo, then writes SBR, AMT*D with its paid total and OI (three segments),
    ''' followed by the 2330A and 2330B names. The call also sets primary_payer_id or
    ''' secondary_payer_id for later SVD segments.
    ''' </summary>
    Private Function Loop_2320_other_subscriber_information(ByVal InsuranceLevelToGet As String) As String
        Dim othr_subscriber_info As String = ""
        Dim othr_subscriber_ident_code As String = ""

        previous_charge_total = 0.0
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

        ' SBR02 is 18 only when the other coverage names the patient as Self; otherwise it stays
        ' empty.
        If previous_subscriber_rel_to_patient = "Self" Then
            othr_subscriber_ident_code = "18"
        End If


        iSegmentCount += 3

        othr_subscriber_info = BREAK_LINE
        ' Five separators after SBR04 put the payer type into SBR09, and OI***Y***Y sets OI03 and
        ' OI06 to Y.
        othr_subscriber_info = othr_subscriber_info & "SBR*" & InsuranceLevelToGet & "*" & othr_subscriber_ident_code & "*" & previous_subscriber_group_no & "*" & previous_subscriber_group_name & "*****" & previous_insurance_payer_type & "~" & BREAK_LINE
        othr_subscriber_info = othr_subscriber_info & "AMT*D*" & previous_charge_total.ToString("0.00") & "~"
        othr_subscriber_info = othr_subscriber_info & "OI***Y***Y~"

        othr_subscriber_info = othr_subscriber_info & Loop_2330A_other_subscriber_information()

        Return othr_subscriber_info
    End Function

    ''' <summary>
    ''' Adds the secondary coverage while filing primary, only when the insurance enables it and a
    ''' payer type was found. It writes SBR and OI (two segments, no AMT) and the 2330 names.
    ''' GetPriorSubscriberInfo with S also sets secondary_payer_id.
    ''' </summary>
    Private Function Loop_2330AB_Secondary_payer_in_primary_segment(ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps)) As String
        Dim othr_subscriber_info As String = ""
        Dim othr_subscriber_ident_code As String = ""

        If Not bIncludeSecondaryWhenFilingPrimary Then
            Return ""
        End If


        previous_charge_total = 0.0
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
        previous_insurance_payer_type = ""
        GetPriorSubscriberInfo("S")

        If previous_subscriber_rel_to_patient = "Self" Then
            othr_subscriber_ident_code = "18"
        End If
        ' An empty payer type means no secondary insurance row, or one without a type. The loop is
        ' then left out entirely and nothing is counted.
        If previous_insurance_payer_type = "" Then
            Return ""
        Else
            iSegmentCount = iSegmentCount + 2

            othr_subscriber_info = BREAK_LINE
            othr_subscriber_info = othr_subscriber_info & "SBR*" & "S" & "*" & othr_subscriber_ident_code & "*" & previous_subscriber_group_no & "*" & previous_subscriber_group_name & "*****" & previous_insurance_payer_type & "~" & BREAK_LINE
            othr_subscriber_info = othr_subscriber_info & "OI***Y***Y~"
            othr_subscriber_info = othr_subscriber_info & Loop_2330A_other_subscriber_information()
            Return othr_subscriber_info
        End If
    End Function

    ''' <summary>
    ''' Writes the other subscriber's NM1*IL, N3 and N4 from the previous_* fields, then the other
    ''' payer's name.
    ''' </summary>
    Private Function Loop_2330A_other_subscriber_information() As String
        iSegmentCount += 3

        Dim other_loop As String = ""


        other_loop = BREAK_LINE
        other_loop = other_loop & "NM1*IL*1*" & previous_subscriber_last_name & "*" & previous_subscriber_first_name & "*" & previous_subscriber_mid_name & "***MI*" & previous_subscriber_insured_no & "~"

        If previous_subscriber_address2 = Nothing Then
            other_loop = other_loop & "N3*" & previous_subscriber_address & "~"
        Else
            other_loop = other_loop & "N3*" & previous_subscriber_address & "*" & previous_subscriber_address2 & "~" & BREAK_LINE
        End If

        other_loop = other_loop & "N4*" & previous_subscriber_city & "*" & previous_subscriber_state & "*" & previous_subscriber_zip & "~"

        other_loop = other_loop & Loop_2330B_other_payer_name()
        Return other_loop

    End Function
    ''' <summary>
    ''' Writes the other payer's NM1*PR with its payer id under qualifier PI, counted as one.
    ''' </summary>
    Private Function Loop_2330B_other_payer_name()
        iSegmentCount += 1

        Dim other_loop As String = ""

        other_loop = "NM1*PR*2*" & previous_insurance_name & "*****PI*" & previous_insurance_payer_id & "~"

        Return other_loop
    End Function
    ''' <summary>
    ''' Sets defaults, reads the clearinghouse and billing settings, cleans the phone and fax, then
    ''' builds the header. The sender code default survives only when the query reads no row.
    ''' </summary>
    Public Sub GetHeaderData()
        header_authorization_number = ""
        header_security_information = ""
        header_interchange_sender_id = "ZIRMED"
        functional_identifier_code = "HC"
        application_sender_code = "SENDER_ID"
        responsible_agency_code = "X"
        version_release_industry_identification = "005010X223A2"
        hierarchical_structure_code = "0019"

        Dim sql As String
        sql = "select a.authorization_number, a.application_receiver_code, a.interchange_receiver_id, " &
        "a.application_sender_code, a.clearinghouse_name, a.test_mode, b.export_path, a.contact_name, " &
        " a.phone, a.ext, a.fax, a.email, a.user_name, a.password, a.interchange_sender_id, a.trim_trailing_spaces, a.no_leading_zeroes_batch "
        ' The two tables are listed without a join condition, which makes a cross join, so each
        ' active clearinghouse pairs with every billing_settings row. The loop keeps the values of
        ' the last row read.
        sql &= " from clearinghouses a, billing_settings b "
        sql &= " WHERE a.status = 'Active' "
        If ClearinghouseId > 0 Then
            sql &= " and clearinghouse_id = " & ClearinghouseId.ToString
        End If

        Dim dr As SqlClient.SqlDataReader
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            header_authorization_number = swglobals.sNullToEmpty(dr.Item("authorization_number"))
            application_receiver_code = swglobals.sNullToEmpty(dr.Item("application_receiver_code"))
            clearinghouse_name = swglobals.sNullToEmpty(dr.Item("clearinghouse_name"))
            application_sender_code = swglobals.sNullToEmpty(dr.Item("application_sender_code"))
            practice_contact_name = swglobals.sNullToEmpty(dr.Item("contact_name"))
            interchange_receiver_id = swglobals.sNullToEmpty(dr.Item("interchange_receiver_id"))
            exportPath = swglobals.sNullToEmpty(dr.Item("export_path"))
            contact_email = swglobals.sNullToEmpty(dr.Item("email"))
            contact_ext = swglobals.sNullToEmpty(dr.Item("ext"))
            contact_fax = swglobals.sNullToEmpty(dr.Item("fax"))
            user_name = swglobals.sNullToEmpty(dr.Item("user_name"))
            password = swglobals.sNullToEmpty(dr.Item("password"))
            interchange_sender_id = swglobals.sNullToEmpty(dr.Item("interchange_sender_id"))
            contact_phone = swglobals.sNullToEmpty(dr.Item("phone"))
            If swglobals.sNullToEmpty(dr.Item("test_mode")) = "Y" Then
                usage_indicator = "T"
            Else
                usage_indicator = "P"
            End If
            ' Only set to True here; a row with another value leaves the current setting as it is.
            If swglobals.sNullToEmpty(dr.Item("no_leading_zeroes_batch")) = "Y" Then
                NoLeadingZeroesBatch = True
            End If
            If swglobals.sNullToEmpty(dr.Item("trim_trailing_spaces")) = "Y" Then
                TrimTrailingSpaces = True
            End If
        Loop
        dr.Close()

        ' Punctuation is stripped so PER carries digits only: (000) 000-0000 becomes 0000000000.
        If Not contact_fax = Nothing Then
            contact_fax = contact_fax.Replace(" ", "")
            contact_fax = contact_fax.Replace("-", "")
            contact_fax = contact_fax.Replace("(", "")
            contact_fax = contact_fax.Replace(")", "")
        End If
        If Not contact_phone = Nothing Then
            contact_phone = contact_phone.Replace(" ", "")
            contact_phone = contact_phone.Replace("-", "")
            contact_phone = contact_phone.Replace("(", "")
            contact_phone = contact_phone.Replace(")", "")
        End If

        ' Assigns rather than appends, starting the file with the envelope and BHT.
        edi_837P = Header()

    End Sub
    Public Sub GetFooterData()
        edi_837P = edi_837P + Footer()
    End Sub

    Public Sub Generate837P(ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps))
        Dim edi_string As String = ""


    End Sub

    ''' <summary>
    ''' Writes edi_837P to the export folder, records the batch and marks each claim filed. It then
    ''' uploads when auto or manual FTP is on and the FTP settings pass ValidateFTP. Without a given
    ''' name, the file name is built from the current date and time, in short or long form depending
    ''' on gClaimShortName.
    ''' </summary>
    Public Sub SaveTxt(ByVal claimsIds As ArrayList, ByVal claimData As ArrayList, Optional ByVal fileName As String = Nothing)
        Dim tempPath As Boolean = False
        If fileName = Nothing Then
            If SchedulerGlobals.Globals.gClaimShortName Then
                fileName = "837p" & Date.Today.Month.ToString("00") & "" & Date.Today.Day.ToString("00") & "" & Date.Today.ToString("yy") & "" & TimeOfDay.Hour.ToString("00") & "" & TimeOfDay.Minute.ToString("00") & "" & TimeOfDay.Second.ToString("00") & ".txt"
            Else
                fileName = "file_edi_837p_" & Date.Today.Month.ToString("00") & "_" & Date.Today.Day.ToString("00") & "_" & Date.Today.Year.ToString & "_" & TimeOfDay.Hour.ToString("00") & "_" & TimeOfDay.Minute.ToString("00") & "_" & TimeOfDay.Second.ToString("00") & ".txt"
            End If
            tempPath = False
        Else
            tempPath = True
        End If
        Dim path As String = ""
        path = exportPath & "\" & fileName
        ' File.Create replaces any existing file of the same name.
        Dim fs1 As IO.FileStream = IO.File.Create(path)
        ' UTF8Encoding(True) only affects the preamble. GetBytes returns the encoded text without
        ' a byte order mark, so the file starts with ISA.
        Dim info As Byte() = New System.Text.UTF8Encoding(True).GetBytes(edi_837P)
        ' Add some information to the file.
        fs1.Write(info, 0, info.Length)
        fs1.Close()

        ' Database rows are written only after the file exists, and the stored name is the bare
        ' file name, not the full path.
        InsertIntoSubmittedEdiFile(claimsIds, fileName)

        ' Reading the billing settings sets sLocalFile and bAutoFTP, which the check below needs.
        GetBillingSettings(fileName)
        If bAutoFTP Or bManualFTP Then
            GetFTPCredentials()
            If ValidateFTP() Then
                ConnectAndSubmit(fileName)
            End If
        End If

    End Sub

    Public Sub InsertIntoSubmittedEdiFile(ByVal claimsIds As ArrayList, ByVal fileName As String)
        ' The batch row uses iNewKey, the same key behind the file's control numbers. Quotes in
        ' the file name are doubled for the SQL text, and both dates come from dbo.offsetdate with
        ' the global time offset.
        Dim sInsert As String = "INSERT INTO submitted_edi_file (batch_id, batch_name, row_version, create_dt, update_dt, total_claims) VALUES(" & iNewKey.ToString & ", '" & fileName.Replace("'", "''") & "', 1, dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), " & total_claims.ToString & ")"
        dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, sInsert)

        ' The For Each converts each element to Integer, so claimsIds must hold numeric values.
        For Each prop As Integer In claimsIds
            InsertIntoSubmittedClaim(iNewKey, prop)
            UpdateClaim(prop)
        Next 'prop
    End Sub

    Public Sub UpdateClaim(ByVal claimId As Integer)
        ' Marks the claim Filed and stamps filed_dt with the offset date.
        Dim sUpdateStatus As String = "UPDATE patient_claims SET status = 'Filed', filed_dt = dbo.offsetdate(" & swglobals.gTimeOffset.ToString & ")  WHERE claim_id = " & claimId.ToString
        dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, sUpdateStatus)
    End Sub

    Public Sub InsertIntoSubmittedClaim(ByVal submittedEdiFileId As Integer, ByVal claimId As Integer)
        ' Takes a new key per claim row and links that row to the batch.
        Dim submittedClaimId As Integer = swglobals.GetKey("submitted_claim", "submitted_claim_id")
        Dim sInsert As String = "INSERT INTO submitted_claim (submitted_claim_id, batch_id, claim_id) VALUES(" & submittedClaimId.ToString & ", " & submittedEdiFileId.ToString & ", " & claimId.ToString & ")"
        dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, sInsert)
    End Sub

    Public Function ValidateFTP() As Boolean
        ' Every FTP setting must be non-empty, and the port counts as missing when it is 0.
        If sFTPHostName = Nothing Or iFTPPort = Nothing Or sFTPPassword = Nothing Or sFTPUserName = Nothing Or sFTPRemotePath = Nothing Or sLocalFile = Nothing Then
            MsgBox("Failed validation.")
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Reads the active clearinghouses and keeps the last row. Like GetHeaderData, it filters by
    ''' ClearinghouseId when one is set.
    ''' </summary>
    Public Sub GetFTPCredentials()
        Dim sql As String = "SELECT a.ftp_user, a.ftp_password, a.ftp_port, a.ftp_site, a.ftp_remote_path, a.export_folder FROM clearinghouses a WHERE a.status = 'Active'"
        If ClearinghouseId > 0 Then
            sql &= " and a.clearinghouse_id = @ClearinghouseId"
        End If
        Dim dr As SqlClient.SqlDataReader
        ' The parameter is always supplied; when ClearinghouseId is 0, the query text has no
        ' placeholder and the parameter goes unread.
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql, New SqlClient.SqlParameter("@ClearinghouseId", ClearinghouseId))
        Do While dr.Read
            sFTPUserName = swglobals.sNullToEmpty(dr.Item("ftp_user"))
            sFTPPassword = swglobals.sNullToEmpty(dr.Item("ftp_password"))
            iFTPPort = swglobals.intNullToEmpty(dr.Item("ftp_port"))
            sFTPHostName = swglobals.sNullToEmpty(dr.Item("ftp_site"))
            sFTPRemotePath = swglobals.sNullToEmpty(dr.Item("ftp_remote_path"))
        Loop
        dr.Close()
    End Sub

    Public Sub GetBillingSettings(ByVal file_name As String)
        ' Reads billing_settings row 1. sLocalFile joins its export_path with the file name, so
        ' the upload finds the file only if this folder is the one SaveTxt wrote to. With no row,
        ' sLocalFile and bAutoFTP keep their earlier values.
        Dim sql As String = "SELECT a.export_path, a.auto_ftp, a.days_to_keep FROM billing_settings a WHERE billing_settings_id = 1"
        Dim dr As SqlClient.SqlDataReader
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            days_to_keep = swglobals.intNullToEmpty(dr.Item("days_to_keep"))
            sLocalFile = swglobals.sNullToEmpty(dr.Item("export_path")) & "\" & file_name
            If swglobals.sNullToEmpty(dr.Item("auto_ftp")) = "Y" Then
                bAutoFTP = True
            Else
                bAutoFTP = False
            End If
        Loop
        dr.Close()
    End Sub

    Public Function ConnectAndSubmit(ByVal file_name As String) As Boolean
        ' Uploads the saved file over secure passive FTP in binary mode. A failed connect shows
        ' the error and returns False. Otherwise the upload result is shown in a message box, and
        ' the method returns True whether or not the upload succeeded.
        ftpClient.Initialize("YOUR_SOCKETTOOLS_LICENSE_KEY")

        Dim localfile As String = sLocalFile
        ' The remote name is the configured remote path, a slash and the bare file name.
        Dim remotefile As String = sFTPRemotePath & "/" & file_name
        ' An empty local path only shows a message; the method still goes on to connect.
        If Len(localfile) = 0 Then
            MsgBox("Please enter the file name", MsgBoxStyle.Information)
        End If
        ftpClient.HostName = sFTPHostName
        ftpClient.RemotePort = iFTPPort
        ftpClient.UserName = sFTPUserName
        ftpClient.Password = sFTPPassword
        ftpClient.Passive = True
        ftpClient.Secure = True
        ftpClient.FileType = SocketTools.FtpClient.FtpFileType.ftpBinary
        ftpClient.Timeout = 15
        If (ftpClient.Connect()) = False Then
            MsgBox(ftpClient.LastErrorString, MsgBoxStyle.Exclamation)
            Return False
        ElseIf ftpClient.PutFile(localfile, remotefile) = True Then
            MsgBox("Upload completed successfully", MsgBoxStyle.Information)
        Else
            MsgBox(ftpClient.LastErrorString, MsgBoxStyle.Exclamation)
        End If

        ftpClient.Disconnect()
        Return True
    End Function

    Public Sub DeleteOldFiles(ByVal path As String)
        ' Deletes the single file at path; file system errors reach the caller.
        My.Computer.FileSystem.DeleteFile(path)
    End Sub

    Public Function GetIDQualifier(ByVal desc As String) As String

        ' Maps the clearinghouse's stored description to a two-character ISA id qualifier. The
        ' match is on the whole text, and any other value leaves ISA05 or ISA07 empty.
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
    ''' Loads the other coverage of this patient's case, for level P or S, into the previous_*
    ''' fields. The case row gives relation, insured, policy and insurance ids. Names and address
    ''' come from the patient for Self, otherwise from the insured person or guarantor. The
    ''' insurance row and the claim's paid total for that level follow, and the results also feed
    ''' the payer id and paid amount used by AddReasons.
    ''' </summary>
    Private Sub GetPriorSubscriberInfo(ByVal InsuranceLevelToGet As String)
        Dim num_str As String = ""
        Dim oth_insurance_id As Integer
        Dim oth_rel_to_patient As String = ""
        Dim oth_insured_type As String = ""
        Dim sql As String
        Dim dr As SqlClient.SqlDataReader
        Dim oth_insured_id As Integer
        Dim oth_policy_no As String
        Dim oth_group_no As String
        Dim oth_group_name As String
        previous_charge_total = 0.0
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

        ' Level S reads the case columns with suffix 2 and the secondary payments, so insured_type
        ' becomes insured_type2. Any other level reads the unsuffixed primary columns.
        Dim trans_code As String = "PrimInsPayment"
        If InsuranceLevelToGet = "S" Then
            num_str = "2"
            trans_code = "SecInsPayment"
        End If
        sql = "SELECT insur_rel_to_patient" & num_str & ", insured_type" & num_str & ", insured_id" & num_str & ", insurance_id" & num_str &
        " ,insur_policy_no" & num_str & " policy_no, insur_group_no" & num_str & " group_no, insur_group_name" & num_str & " group_name " &
        " from cases where patient_id = " & SqlId(sPatientId) & " and case_id = " & SqlId(sCaseId)
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            oth_rel_to_patient = swglobals.sNullToEmpty(dr.Item("insur_rel_to_patient" & num_str))
            oth_insured_type = swglobals.sNullToEmpty(dr.Item("insured_type" & num_str))
            oth_insured_id = swglobals.intNullToEmpty(dr.Item("insured_id" & num_str))
            oth_policy_no = swglobals.sNullToEmpty(dr.Item("policy_no"))
            oth_group_no = swglobals.sNullToEmpty(dr.Item("group_no"))
            oth_group_name = swglobals.sNullToEmpty(dr.Item("group_name"))
            oth_insurance_id = swglobals.intNullToEmpty(dr.Item("insurance_id" & num_str))
        Loop
        dr.Close()
        previous_subscriber_rel_to_patient = oth_rel_to_patient
        'added insured type = NonPatient condition (tracker # 226)
        If oth_rel_to_patient = "Self" Then
            previous_subscriber_first_name = patient_first_name
            previous_subscriber_last_name = patient_last_name
            previous_subscriber_mid_name = ""
            previous_subscriber_address = patient_address
            previous_subscriber_address2 = patient_address2
            previous_subscriber_city = patient_city
            previous_subscriber_state = patient_state
            previous_subscriber_zip = patient_zip
            previous_subscriber_insured_no = oth_policy_no
            previous_subscriber_group_no = oth_group_no
            previous_subscriber_group_name = oth_group_name
        Else
            sql = "select p.last_name + ' ' + p.first_name insured_name, p.address_1, p.address_2, p.city, p.state, " &
                "p.zip, p.date_of_birth, p.phone_1, p.sex, p.first_name, p.last_name, p.middle_initial, c.insur_policy_no" & num_str & " policy_no, " &
                "c.insur_group_no" & num_str & " group_no, c.insur_group_name" & num_str & " group_name " &
                "from patient p, cases c where c.case_id = " & SqlId(sCaseId) & " and c.patient_id= " & SqlId(sPatientId) & " And c.insured_id" & num_str & "=p.patient_id"
            ' A NonPatient insured is read from guarantor by id instead of from the patient table.
            If oth_insured_type = "NonPatient" Then
                sql = "select p.last_name + ' ' + p.first_name insured_name, p.address_1, p.address_2, p.city, p.state, " &
                    "p.zip, p.date_of_birth, p.phone_1, p.sex, p.first_name, p.last_name, p.middle_initial, " &
                    " p.insur_policy_no policy_no, p.insur_group_no group_no, p.insur_group_name group_name " &
                    "from guarantor p where p.guarantor_id = " & oth_insured_id.ToString
            End If
            dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
            Do While dr.Read
                previous_subscriber_first_name = swglobals.sNullToEmpty(dr.Item("first_name"))
                previous_subscriber_last_name = swglobals.sNullToEmpty(dr.Item("last_name"))
                previous_subscriber_mid_name = swglobals.sNullToEmpty(dr.Item("middle_initial"))
                ' Only the first letter of the middle name is kept, upper-cased.
                If Not previous_subscriber_mid_name = "" Then
                    previous_subscriber_mid_name = previous_subscriber_mid_name.Substring(0, 1).ToUpper
                End If

                previous_subscriber_address = swglobals.sNullToEmpty(dr.Item("address_1"))
                previous_subscriber_address2 = swglobals.sNullToEmpty(dr.Item("address_2"))
                previous_subscriber_city = swglobals.sNullToEmpty(dr.Item("city"))
                previous_subscriber_state = swglobals.sNullToEmpty(dr.Item("state"))
                previous_subscriber_zip = swglobals.sNullToEmpty(dr.Item("zip"))

                previous_subscriber_insured_no = swglobals.sNullToEmpty(dr.Item("policy_no"))
                previous_subscriber_group_no = swglobals.sNullToEmpty(dr.Item("group_no"))
                previous_subscriber_group_name = swglobals.sNullToEmpty(dr.Item("group_name"))
            Loop
            dr.Close()

        End If

        sql = "SELECT name, payer_id, payer_type "
        sql = sql & " from insurance where insurance_id = " & oth_insurance_id.ToString
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            previous_insurance_name = swglobals.sNullToEmpty(dr.Item("name"))
            previous_insurance_payer_id = swglobals.sNullToEmpty(dr.Item("payer_id"))
            previous_insurance_payer_type = swglobals.sNullToEmpty(dr.Item("payer_type"))
        Loop
        dr.Close()
        ' Claim-level paid total for the chosen level, summed across all lines; with no payments,
        ' the SUM is NULL.
        sql = "SELECT sum(trans_amt) from insurance_payment_distribution where claim_id = " & SqlId(sClaimId) & " and trans_code = '" & trans_code & "'"
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            previous_charge_total = swglobals.decNullToZero(dr.Item(0))
        Loop
        dr.Close()
        ' Stores the results for AddReasons: P fills the primary pair and any other level the
        ' secondary pair. The paid amount is formatted as text with two decimals before it is
        ' converted back to Decimal.
        If InsuranceLevelToGet = "P" Then
            primary_payer_id = previous_insurance_payer_id.ToString
            primary_paid_amt = previous_charge_total.ToString("0.00")
        Else
            secondary_payer_id = previous_insurance_payer_id.ToString
            secondary_paid_amt = previous_charge_total.ToString("0.00")
        End If
    End Sub

    Private Sub GetAdditionalInsuranceFlags(ByVal sClaimId As String)
        ' Reads the per-insurance e-file flags and the claim's date range for one claim. Each Y
        ' column sets its flag and any other value clears it; if no row joins, every flag keeps
        ' the previous claim's value. The sClaimId parameter hides the field of the same name, and
        ' the caller passes that field.
        Dim sql As String = "select efile_taxonomy, efile_taxonomy_type, efile_supervising_provider, efile_cr2_segment, efile_force_nm1_77," &
            "efile_force_nm1_82,efile_nm1_82_as_facility, efile_include_secondary, use_dk_rendering_provider, do_not_send_onset_dt," &
            " do_not_send_initial_dt, facility_taxonomy, no_place_service_sv1, no_dmg_2010ba_when_non_self, efile_amt_f5_segment, allowed_profile_id, a.insurance_id, a.from_dt, a.to_dt" &
            " from patient_claims a, insurance b where claim_id = " & SqlId(sClaimId) & " and a.insurance_id = b.insurance_id "
        Dim dr As SqlClient.SqlDataReader
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            If swglobals.sNullToEmpty(dr.Item("efile_taxonomy")) = "Y" Then
                bSendTaxonomy = True
            Else
                bSendTaxonomy = False
            End If
            TaxonomyType = swglobals.sNullToEmpty(dr.Item("efile_taxonomy_type"))
            If swglobals.sNullToEmpty(dr.Item("efile_supervising_provider")) = "Y" Then
                bSendSupervisingProvider = True
            Else
                bSendSupervisingProvider = False
            End If

            If swglobals.sNullToEmpty(dr.Item("efile_cr2_segment")) = "Y" Then
                bSendCR2Segment = True
            Else
                bSendCR2Segment = False
            End If

            If swglobals.sNullToEmpty(dr.Item("efile_force_nm1_77")) = "Y" Then
                bForceNM1_77 = True
            Else
                bForceNM1_77 = False
            End If

            If swglobals.sNullToEmpty(dr.Item("efile_force_nm1_82")) = "Y" Then
                bForceNM1_82 = True
            Else
                bForceNM1_82 = False
            End If

            If swglobals.sNullToEmpty(dr.Item("efile_nm1_82_as_facility")) = "Y" Then
                bNM1_82_as_facility = True
            Else
                bNM1_82_as_facility = False
            End If

            If swglobals.sNullToEmpty(dr.Item("efile_include_secondary")) = "Y" Then
                bIncludeSecondaryWhenFilingPrimary = True
            Else
                bIncludeSecondaryWhenFilingPrimary = False
            End If

            If swglobals.sNullToEmpty(dr.Item("use_dk_rendering_provider")) = "Y" Then
                bUseDKRenderingProvider = True
            Else
                bUseDKRenderingProvider = False
            End If

            If swglobals.sNullToEmpty(dr.Item("do_not_send_onset_dt")) = "Y" Then
                bDoNotSendOnsetDt = True
            Else
                bDoNotSendOnsetDt = False
            End If

            If swglobals.sNullToEmpty(dr.Item("do_not_send_initial_dt")) = "Y" Then
                bDoNotSendInitialDt = True
            Else
                bDoNotSendInitialDt = False
            End If
            If swglobals.sNullToEmpty(dr.Item("no_place_service_sv1")) = "Y" Then
                bNoPlaceServiceSv1 = True
            Else
                bNoPlaceServiceSv1 = False
            End If

            If swglobals.sNullToEmpty(dr.Item("no_dmg_2010ba_when_non_self")) = "Y" Then
                bNoDMG2010baWhenNonSelf = True
            Else
                bNoDMG2010baWhenNonSelf = False
            End If

            FacilityTaxonomy = swglobals.sNullToEmpty(dr.Item("facility_taxonomy"))
            If swglobals.sNullToEmpty(dr.Item("efile_amt_f5_segment")) = "Y" Then
                bIncludeAMTF5Segment = True
            Else
                bIncludeAMTF5Segment = False
            End If
            AllowedProfileId = swglobals.intNullToEmpty(dr.Item("allowed_profile_id"))
            ClaimInsuranceId = swglobals.intNullToEmpty(dr.Item("insurance_id"))

            ' The dates become yyyyMMdd for DTP*434.
            ClaimFromDt = swglobals.dtNullToEmpty(dr.Item("from_dt")).ToString("yyyyMMdd")
            ClaimToDt = swglobals.dtNullToEmpty(dr.Item("to_dt")).ToString("yyyyMMdd")


        Loop
        dr.Close()

    End Sub

    ''' <summary>
    ''' UsePayToAddress is cleared for each claim and set to "Y" only when that claim's provider row
    ''' asks for a pay-to address.
    ''' </summary>
    Private Sub GetPayToAddress()
        ' Revenue code and type of bill also come from the provider row, whether or not pay-to is
        ' used.
        Dim sql As String = "select address1, address2, city, state, zip, pay_to_address_in_efile, revenue_code, type_of_bill_2 from providers where provider_id = " & SqlId(ProviderId)
        UsePayToAddress = ""
        Dim dr As SqlClient.SqlDataReader
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read
            If swglobals.sNullToEmpty(dr.Item("pay_to_address_in_efile")) = "Y" Then
                UsePayToAddress = "Y"
                PayToAddress1 = swglobals.sNullToEmpty(dr.Item("address1"))
                PayToAddress2 = swglobals.sNullToEmpty(dr.Item("address2"))
                PayToCity = swglobals.sNullToEmpty(dr.Item("city"))
                PayToState = swglobals.sNullToEmpty(dr.Item("state"))
                PayToZip = swglobals.sNullToEmpty(dr.Item("zip"))
            End If
            RevenueCode = swglobals.sNullToEmpty(dr.Item("revenue_code"))
            TypeOfBill2Prov = swglobals.sNullToEmpty(dr.Item("type_of_bill_2"))
            ' An empty provider type of bill leaves the value from patient_condition in place.
            If Not TypeOfBill2Prov = "" Then
                TypeOfBill2 = TypeOfBill2Prov
            End If
        Loop
        dr.Close()
    End Sub

    Private Sub GetInstitutionalUB40Values()
        ' Clears the UB fields and reloads them from the patient's condition row for this case. A
        ' case without such a row therefore sends empty type of bill, CL1 and occurrence values.
        TypeOfBill1 = ""
        TypeOfBill2 = ""
        AdmissionType = ""
        AdmissionSource = ""
        AdmissionStatus = ""
        OccurenceCode1 = ""
        OccurenceDt1 = ""
        OccurenceCode2 = ""
        OccurenceDt2 = ""
        OccurenceCode3 = ""
        OccurenceDt3 = ""
        OccurenceCode4 = ""
        OccurenceDt4 = ""

        Dim sql As String = "select occurence_code_1, occurence_dt_1,occurence_code_2, occurence_dt_2,occurence_code_3, occurence_dt_3," & _
            "occurence_code_4, occurence_dt_4, type_of_bill_1, type_of_bill_2, admission_type, admission_source, admission_status from patient_condition where patient_id = " & SqlId(sPatientId) & " and case_id = " & SqlId(sCaseId)

        Dim dr As SqlClient.SqlDataReader
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Do While dr.Read

            TypeOfBill1 = swglobals.sNullToEmpty(dr.Item("type_of_bill_1"))
            TypeOfBill2 = swglobals.sNullToEmpty(dr.Item("type_of_bill_2"))
            AdmissionType = swglobals.sNullToEmpty(dr.Item("admission_type"))
            AdmissionSource = swglobals.sNullToEmpty(dr.Item("admission_source"))
            AdmissionStatus = swglobals.sNullToEmpty(dr.Item("admission_status"))
            OccurenceCode1 = swglobals.sNullToEmpty(dr.Item("occurence_code_1"))
            OccurenceCode2 = swglobals.sNullToEmpty(dr.Item("occurence_code_2"))
            OccurenceCode3 = swglobals.sNullToEmpty(dr.Item("occurence_code_3"))
            OccurenceCode4 = swglobals.sNullToEmpty(dr.Item("occurence_code_4"))
            ' Ordinals 1, 3, 5 and 7 are the occurrence date columns in the select list, so
            ' reordering that list requires changing these indexes. A NULL date leaves the empty
            ' string set above.
            If Not dr.IsDBNull(1) Then
                OccurenceDt1 = swglobals.dtNullToEmpty(dr.Item("occurence_dt_1")).ToString("yyyyMMdd")
            End If
            If Not dr.IsDBNull(3) Then
                OccurenceDt2 = swglobals.dtNullToEmpty(dr.Item("occurence_dt_2")).ToString("yyyyMMdd")
            End If
            If Not dr.IsDBNull(5) Then
                OccurenceDt3 = swglobals.dtNullToEmpty(dr.Item("occurence_dt_3")).ToString("yyyyMMdd")
            End If
            If Not dr.IsDBNull(7) Then
                OccurenceDt4 = swglobals.dtNullToEmpty(dr.Item("occurence_dt_4")).ToString("yyyyMMdd")
            End If
        Loop
        dr.Close()
    End Sub

    Private Function GetConditionCode(ByVal Condition As String) As String
        ' Keeps the first character, so 12 gives 1; empty input gives an empty code.
        Dim CdnCode As String = ""
        If Condition <> "" Then
            CdnCode = Condition.Substring(0, 1)
        End If
        Return CdnCode
    End Function

    Private Function MatchDatesInClaim(ByVal DateToMatch As String, ByVal aFormFields As Dictionary(Of String, SchedulerGlobals.Globals.FormFieldProps)) As Boolean
        ' Returns True when any filled line's from date, rebuilt as 20 plus yy, mm and dd, equals
        ' DateToMatch exactly; the first match ends the scan.
        Dim iX As Integer = 1
        Do While iX <= 48
            If aFormFields.Item("charge_from_dt_yy" & iX.ToString).Text <> Nothing Then
                If DateToMatch = "20" & aFormFields.Item("charge_from_dt_yy" & iX.ToString).Text & aFormFields.Item("charge_from_dt_mm" & iX.ToString).Text & aFormFields.Item("charge_from_dt_dd" & iX.ToString).Text Then
                    Return True
                End If
            End If
            iX += 1
        Loop
        Return False
    End Function

    Private Function GetPatientPaymentAmt() As Decimal
        Dim sql As String
        ' Sums total_amt over the payment details tied to this claim whose CPT codes are billing
        ' codes filed to insurance, and returns 0 when no row matches. Each detail's CPT code is
        ' outer-joined to insurance_modifiers for the claim's insurance.
        sql = "select c.payment_id, c.detail_id, c.cpt_code_id, total_amt, m.patient_copay "
        sql &= " from patient_claims_payments a, patient_payment b, patient_payment_detail c, cpt_codes d "
        sql &= " left outer join insurance_modifiers m on m.cpt_code_id = d.cpt_code_id and m.insurance_id = " & ClaimInsuranceId.ToString
        sql &= " where a.claim_id = " & SqlId(sClaimId) & " and a.payment_id = b.payment_id and b.payment_id = c.payment_id "
        sql &= " and c.cpt_code_id = d.cpt_code_id and d.type = 'Billing' and d.file_to_insurance = 'Y'"
        Dim dr As SqlClient.SqlDataReader
        dr = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sql)
        Dim paynum As Integer
        Dim did As Integer
        Dim cptid As Integer
        Dim allowed_amt As Decimal
        Dim copay_amt As Decimal
        Dim total_paid As Decimal
        Do While dr.Read
            paynum = swglobals.intNullToEmpty(dr.Item("payment_id"))
            did = swglobals.intNullToEmpty(dr.Item("detail_id"))
            cptid = swglobals.intNullToEmpty(dr.Item("cpt_code_id"))
            total_paid += swglobals.decNullToZero(dr.Item("total_amt"))
            copay_amt += swglobals.decNullToZero(dr.Item("patient_copay"))
            Dim sql2 As String
            If AllowedProfileId > 0 Then
                sql2 = "select allowed_amt from allowed_profiles_cpt_amt where allowed_profile_id = " & AllowedProfileId.ToString
                sql2 &= " and cpt_code_id = " & cptid.ToString
                Dim dr2 As SqlClient.SqlDataReader
                ' The allowed-amount lookup uses the second connection because the first still has
                ' its reader open, and a connection normally serves one open reader at a time.
                dr2 = dbHelper.ExecuteReader(swglobals.gDBConnection2, CommandType.Text, sql2)
                If dr2.Read Then
                    allowed_amt += swglobals.decNullToZero(dr2.Item("allowed_amt"))
                End If
                dr2.Close()
            End If

        Loop
        dr.Close()
        Return total_paid
    End Function

End Class
