Imports melraLin.SchedulerBase.Global
Imports SchedulerGlobals.globals
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Math
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.swdbhelper
Imports melralin.solutions.swdbhelper.dbHelper

Partial Public Class ClaimStructuredData


#Region " Sub GetClaimData "

    ''' <summary>
    ''' Builds one dictionary of form fields per claim id, in the order of aClaimIds, into the
    ''' shared _aClaimData list. pClaimData is set to that same list only after the last claim is
    ''' built, so an early Return or an exception leaves pClaimData as the caller passed it.
    ''' </summary>
    Public Sub GetClaimData(ByVal aClaimIds As ArrayList, ByRef pClaimData As ArrayList)
        ' A single Try covers the whole batch. An exception on one claim stops the remaining
        ' claims, and the dictionaries already added stay in _aClaimData.
        Try
            ' Outer readers (dr) run on TmpConnection1 and nested lookups (dr2) run on
            ' TmpConnection2. A lookup therefore never shares a connection with the reader still
            ' open around it. Both connections stay open for every claim in the batch and are
            ' closed only in the Finally block.
            TmpConnection1.ConnectionString = gDBConnection1.ConnectionString & ";Password=DB_PASSWORD_PLACEHOLDER"

            TmpConnection1.Open()
            TmpConnection2.ConnectionString = gDBConnection1.ConnectionString & ";Password=DB_PASSWORD_PLACEHOLDER"

            TmpConnection2.Open()
            ' _aClaimData is a class field, so the results of an earlier call are dropped here. A
            ' caller that kept pClaimData from that call holds this same list and sees it emptied.
            _aClaimData.Clear()

            ' Read once for all claims in the batch. With more than one settings row, the last row
            ' wins.
            SQL = "select remove_after_comma_prov_last_name from billing_settings"
            ' Runs once for the batch on the first connection. The value matters only for the
            ' physician signature name when first-name-first order is off.
            dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
            Do While dr.Read
                RemoveAllAfterCommaLastName = sNullToEmpty(dr("remove_after_comma_prov_last_name"))
            Loop
            dr.Close()
            ' Each ArrayList item is converted to Integer as the loop reads it. An item that
            ' cannot be converted throws into the Catch and ends the batch.
            For Each claimId As Integer In aClaimIds
                ' Records whether any diagnosis row was placed. It decides whether the fallback
                ' diagnosis query runs and whether charge lines get pointers at all.
                Dim iCntFound As Boolean = False
                ' iCounter is reused: first as the 1-based diagnosis slot, and later, reset to 1,
                ' as the charge line number.
                Dim iCounter As Integer = 0
                Dim strClaimNo As String = ""
                ' Insurance level text from patient_claims. It is compared with
                ' InsuranceLevels(0), (1) and (2) to choose the column suffix and the three level
                ' flags.
                Dim sInsuranceLevel As String = ""
                ' The claim's insurer id. The charge loop uses it to look up payer-specific
                ' modifiers, alternate codes and skip flags for each CPT code.
                Dim iInsuranceId As Integer = 0
                Dim bIsPrimaryIns As Boolean = False
                Dim bIsSecondaryIns As Boolean = False
                Dim bIsTertiaryIns As Boolean = False
                Dim bIsMedicare As Boolean = False
                Dim bReferralFound As Boolean = False
                ' Set from the payer's use_rendering_for_refer_prov. It lets the first rendering
                ' provider row of a charge fill the referring fields when no referral row was
                ' read.
                Dim bUseRenderingForReferPhysician As Boolean = False
                Dim bCliaRequired As Boolean = False
                ' Set only outside Medicare, for accident or symptom types. It sends the onset
                ' date to the second other-date fields instead of the accident date fields.
                Dim bUseFollowUpInitialTreatment As Boolean = False
                Dim accident_type_dt As Date = Nothing
                Dim accident_type_code As String = ""
                Dim sAccidentQual As String = ""
                Dim insured_payer_type As String = ""
                ' Set when the case has no insured id for this level. The patient is then used as
                ' the insured, and the Self relation box is checked.
                Dim bNoInsured As Boolean = False
                Dim sign_dt As Date = Nothing
                Dim sResubCode As String = ""
                Dim sOrigRefNo As String = ""
                ' Set from the payer. It switches the physician signature to first-name-first
                ' order.
                Dim bPhysSigFirstNameFirst As Boolean = False
                ' True unless the payer sets do_not_remove_dx_chars to "Y". While it is true, dots
                ' are stripped from diagnosis codes, so "M54.5" becomes "M545".
                Dim bRemoveDxChars As Boolean = True
                ' The per-claim ids are class fields and are reset for every claim so one claim's
                ' values cannot carry into the next. _officeId starts at 1 and keeps that value if
                ' the payment row is not found.
                _patientId = 0
                _paymentId = 0
                _officeId = 1
                _providerId = 0
                _caseId = 0
                ' dtPaymentDate selects the patient conditions in force for the claim, and
                ' dtCreateDt is one of the signature date sources.
                Dim dtPaymentDate As Date = Nothing
                Dim dtCreateDt As Date = Nothing

                ' aDxMapping must be empty before the diagnosis reads because its Add throws on an
                ' id already present. Charge pointers read only what this claim adds.
                aDxMapping.Clear()
                ' Each claim gets a new dictionary, so each entry added to _aClaimData is its own
                ' set of fields. aDxMapping and _aPaymentIds are shared and are cleared for each
                ' claim instead.
                aFormFields = New Dictionary(Of String, FormFieldProps)
                aFormFields.Clear()
                _aPaymentIds.Clear()
                ' A scratch variable reused for every dictionary read and write in this claim.
                Dim formField As New FormFieldProps
                ' Collects insured, other-insured and plan values during the claim. It is stored
                ' on the "alt_values" entry at the very end.
                Dim alternateValues As New AltValues

                'first load the form fields on the claim
                SQL = "SELECT form_field_id, field_name, start_row_pos, max_rows, start_col_pos, max_cols, page" & _
                " FROM grid_form_fields " & _
                " WHERE form_id=1"
                ' form_id 1 supplies the field layout. Each claim reads it again into its own
                ' dictionary, keyed by field_name.
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)

                Do While dr.Read
                    formField = New FormFieldProps
                    formField.FieldId = intNullToEmpty(dr("form_field_id"))
                    formField.Name = sNullToEmpty(dr("field_name"))
                    formField.StartRowPos = intNullToEmpty(dr("start_row_pos"))
                    formField.MaxRows = intNullToEmpty(dr("max_rows"))
                    formField.StartColPos = intNullToEmpty(dr("start_col_pos"))
                    formField.MaxCols = intNullToEmpty(dr("max_cols"))
                    formField.Page = intNullToEmpty(dr("page"))
                    aFormFields.Add(formField.Name, formField)
                Loop
                dr.Close()
                'add one for the alternate values - always first
                formField = New FormFieldProps
                ' The "alt_values" entry holds the AltValues object that is filled in below. Field
                ' names from grid_form_fields must be unique and must not be "alt_values", because
                ' Dictionary.Add throws on a repeated key.
                aFormFields.Add("alt_values", formField)

                ' Returns one row per payment of the claim. patient_payment c is joined only so
                ' the rows can be sorted by payment date.
                SQL = "SELECT a.payment_id, b.patient_claim_no, b.insurance_level, b.create_dt, b.insurance_id, b.resubmission_code, b.resubmission_claim_no "
                SQL &= " FROM patient_claims_payments a, patient_claims b, patient_payment c "
                SQL &= " WHERE b.claim_id = " & claimId.ToString & " and b.claim_id = a.claim_id and a.payment_id = c.payment_id "
                ' Payments are ordered by payment date, so _aPaymentIds(0) is the earliest one.
                ' That payment supplies case, office, patient and payment date for the whole
                ' claim.
                SQL &= " ORDER BY c.payment_dt "
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                Do While dr.Read
                    ' claim id has > 1 payment id, so add each one to our payment array
                    _aPaymentIds.Add(intNullToEmpty(dr("payment_id")))
                    ' The claim-level columns are the same on every row of this claim, so taking
                    ' them from the last row read is enough.
                    strClaimNo = intNullToEmpty(dr("patient_claim_no")).ToString
                    sInsuranceLevel = sNullToEmpty(dr("insurance_level"))
                    dtCreateDt = dtNullToEmpty(dr("create_dt"))
                    iInsuranceId = intNullToEmpty(dr("insurance_id"))
                    If sNullToEmpty(dr("resubmission_code")) <> "" Then
                        ' Only the first character of the resubmission code is kept.
                        sResubCode = sNullToEmpty(dr("resubmission_code"))(0)
                    End If
                    ' The original reference number is kept as stored, even when no resubmission
                    ' code is set.
                    sOrigRefNo = sNullToEmpty(dr("resubmission_claim_no"))
                Loop
                dr.Close()

                ' A claim without payments ends the whole batch here, not just this claim. The
                ' Finally block still closes both connections.
                If _aPaymentIds.Count > 0 Then
                    _paymentId = _aPaymentIds(0)
                Else
                    MessageBox.Show("An problem as occured when trying to gerenate Claim Data. One or more of the claims not have existing payments.")

                    Return
                End If
                'Get necessary data
                SQL = "SELECT case_id, office_id, payment_dt, patient_id " &
                "FROM patient_payment WHERE payment_id=" & _paymentId.ToString

                ' Case, office, patient and payment date all come from the earliest payment. The
                ' later payments are read only for their charge rows.
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                Do While dr.Read
                    _caseId = intNullToEmpty(dr("case_id"))
                    _officeId = intNullToEmpty(dr("office_id"))
                    _patientId = intNullToEmpty(dr("patient_id"))
                    dtPaymentDate = dtNullToEmpty(dr("payment_dt"))
                Loop
                dr.Close()

                'usually will return only 1 row
                SetFormField("claim_id", claimId.ToString, False)
                ' claim_id above and these two ids are written for every claim, even when the
                ' payment row was missing and the ids stayed 0.
                SetFormField("case_id", _caseId.ToString, False)
                SetFormField("patient_id", _patientId.ToString, False)

                Dim patient_first_name1 As String = ""
                Dim patient_last_name1 As String = ""
                Dim patient_middle_name1 As String = ""
                Dim patient_address11 As String = ""
                Dim patient_address21 As String = ""
                Dim patient_city1 As String = ""
                Dim patient_state1 As String = ""
                Dim patient_zip1 As String = ""
                Dim patient_phone1 As String = ""
                Dim patient_ssn As String = ""
                Dim patient_email_address As String = ""

                Dim patient_dt_birth As Date = Nothing
                Dim patient_sex1 As String = ""
                Dim insurance_name As String = ""
                Dim insurance_address1 As String = ""
                Dim insurance_address2 As String = ""
                Dim insurance_city As String = ""
                Dim insurance_state As String = ""
                Dim insurance_zip As String = ""
                Dim insurance_city_st As String = ""
                Dim iCaseInsuranceId As Integer = 0

                SQL = "Select p.first_name, p.last_name, p.address_1, p.city, p.state, p.zip, p.date_of_birth, p.sex, p.phone_1, p.ssn, p.email_address, p.middle_initial, p.address_2, p.phone_2, p.mobile_phone_1 " & _
                      "from patient p " & _
                      "where p.patient_id =  " & _patientId.ToString
                ' One patient row is expected. With none, the patient fields stay unset and the
                ' local patient values stay "", and the insured section reuses those values when
                ' the patient is the insured.
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                Do While dr.Read
                    SetFormField("patient_name", sNullToEmpty(dr("last_name")) & ", " & sNullToEmpty(dr("first_name")) & IIf(sNullToEmpty(dr("middle_initial")) <> "", ", " & GetInitial(sNullToEmpty(dr("middle_initial"))), ""), False)
                    SetFormField("patient_first_name", sNullToEmpty(dr("first_name")), False)
                    SetFormField("patient_last_name", sNullToEmpty(dr("last_name")), False)
                    SetFormField("patient_middle_name", GetInitial(sNullToEmpty(dr("middle_initial"))), False)
                    patient_dt_birth = dtNullToEmpty(dr("date_of_birth"))
                    ' Year 0001 is the default Date value, so a birth date still at that default
                    ' is left off the form. The same test is used for every date below.
                    If patient_dt_birth.ToString("yyyy") <> "0001" Then
                        SetFormField("month_birth_mm", patient_dt_birth.ToString("MM"), False)
                        SetFormField("day_birth_dd", patient_dt_birth.ToString("dd"), False)
                        SetFormField("year_birth_yy", patient_dt_birth.ToString("yyyy"), False)
                    End If
                    ' Kept in a local because the insured section reuses it when the patient is
                    ' the insured.
                    patient_sex1 = sNullToEmpty(dr("sex"))
                    ' Any value other than exactly "Female", including an empty one, marks male.
                    If patient_sex1 = "Female" Then
                        SetFormField("patient_sex_female", "X", False)
                    Else
                        SetFormField("patient_sex_male", "X", False)
                    End If
                    ' Local copies of the patient's name, address and phone fill the insured block
                    ' below when the relation is Self or there is no insured.
                    patient_first_name1 = sNullToEmpty(dr("first_name"))
                    patient_last_name1 = sNullToEmpty(dr("last_name"))
                    patient_middle_name1 = GetInitial(sNullToEmpty(dr("middle_initial")))
                    patient_address11 = sNullToEmpty(dr("address_1"))
                    If patient_address11 <> "" Then
                        ' Address punctuation is dropped, e.g. "12 Main St., Apt #4" becomes "12
                        ' Main St Apt 4".
                        patient_address11 = patient_address11.Replace("#", "")
                        patient_address11 = patient_address11.Replace(".", "")
                        patient_address11 = patient_address11.Replace(",", "")
                    End If
                    patient_address21 = sNullToEmpty(dr("address_2"))
                    If patient_address21 <> "" Then
                        patient_address21 = patient_address21.Replace("#", "")
                        patient_address21 = patient_address21.Replace(".", "")
                        patient_address21 = patient_address21.Replace(",", "")
                    End If
                    patient_city1 = sNullToEmpty(dr("city"))
                    patient_state1 = sNullToEmpty(dr("state"))
                    patient_zip1 = sNullToEmpty(dr("zip"))
                    ' A phone that is only the empty input mask counts as no phone. Fallback order
                    ' is home, then mobile, then second phone.
                    If sNullToEmpty(dr("phone_1")) <> "" And sNullToEmpty(dr("phone_1")) <> "(___) ___-____" Then ' rev 2010.12.29 including the mobile phone for field 13 on the CMS1500
                        patient_phone1 = sNullToEmpty(dr("phone_1"))
                    ElseIf sNullToEmpty(dr("mobile_phone_1")) <> "" And sNullToEmpty(dr("mobile_phone_1")) <> "(___) ___-____" Then
                        patient_phone1 = sNullToEmpty(dr("mobile_phone_1"))
                    ElseIf sNullToEmpty(dr("phone_2")) <> "" And sNullToEmpty(dr("phone_2")) <> "(___) ___-____" Then
                        patient_phone1 = sNullToEmpty(dr("phone_2"))
                    End If

                    If patient_phone1 <> "" Then
                        ' Brackets and dashes are removed and only the ends are trimmed. "(555)
                        ' 123-4567" becomes "555 1234567", keeping the inner space.
                        patient_phone1 = patient_phone1.Replace("(", "")
                        patient_phone1 = patient_phone1.Replace(")", "")
                        patient_phone1 = patient_phone1.Replace("-", "")
                        patient_phone1 = patient_phone1.Trim()
                    End If

                    SetFormField("patient_address", patient_address11, False)
                    SetFormField("patient_address2", patient_address21, False)
                    SetFormField("patient_city", patient_city1, False)
                    SetFormField("patient_state", patient_state1, False)
                    SetFormField("patient_zip", patient_zip1, False)
                    SetFormField("patient_phone", patient_phone1, False)
                Loop
                dr.Close()
                ' Payer settings for the form boxes, read from the insurer joined for this claim's
                ' level. They decide where the provider, office, referring and charge identifiers
                ' come from further down.
                Dim box_15 As String = ""
                Dim box_17_a As String = ""
                Dim box_17_b As String = ""
                Dim box_24_e As String = ""
                Dim box_24_i As String = ""
                Dim box_24_j As String = ""
                Dim box_25 As String = ""
                Dim box_32 As String = ""
                Dim box_32_a As String = ""
                Dim box_32_b As String = ""
                Dim box_33 As String = ""
                Dim box_33_a As String = ""
                Dim box_33_b As String = ""
                ' Column suffix for the claim's level: "" for primary, "2" for secondary, "3" for
                ' tertiary. A level that matches none of these keeps "".
                Dim sinsurance_id As String = ""
                Dim box_29 As String = ""
                Dim box_31 As String = ""
                Dim box11_b_claim_no As String = ""
                ' "Y" makes the case provider win over the treating provider, both on each charge
                ' line and in the billing provider section.
                Dim always_use_case_provider As String = ""
                Dim box13Y As String = "" ' added 2011.08.01 SC
                ' These four payer settings hide the physician signature, skip zero-amount
                ' charges, blank the 24I qualifier, and use two-digit years in the admin claim
                ' wizard.
                Dim sdo_not_show_phys_name As String = ""
                Dim sdo_not_send_zero_charges As String = ""
                Dim sbox_24i_blank_qualifier As String = ""
                Dim sbox_12_two_digit_year As String = ""

                ' The level suffix used in column names is "" for primary, "2" for secondary and
                ' "3" for tertiary.
                If sInsuranceLevel = InsuranceLevels(0) Then ' pri
                    sinsurance_id = ""
                    bIsPrimaryIns = True
                ElseIf sInsuranceLevel = InsuranceLevels(1) Then ' sec
                    sinsurance_id = "2"
                    bIsSecondaryIns = True
                ElseIf sInsuranceLevel = InsuranceLevels(2) Then 'ter
                    sinsurance_id = "3"
                    bIsTertiaryIns = True
                End If
                'Insurance
                'level/(2/3/4) just add
                SQL = " SELECT c.insur_policy_no, c.insur_group_no, c.insur_claim_no, c.insur_rel_to_patient, c.accident_type, c.auto_place, c.accident_dt, c.accident_type, " & _
                    " c.insur_accept_assignment, c.insur_prior_auth, c.provider_id, c.insured_id, c.referred_by_on_claim, c.referral_id, c.insur_name InsuredName, c.insured_type, " & _
                    " c.insured_type2, c.insured_type3, c.insured_type4, c.insurance_id, c.insurance_id2, c.insurance_id3, c.insurance_id4, c.insur_policy_no2, c.insur_policy_no3, " & _
                    " c.insur_rel_to_patient2, c.insur_rel_to_patient3, c.auto_place2, c.auto_place3, c.insur_claim_no2, c.insur_claim_no3, c.insur_group_name, c.insur_group_name2, " & _
                    " c.insur_group_name3, c.insur_group_no2, c.insur_group_no3, c.insur_accept_assignment2, c.insur_accept_assignment3, c.insured_id2, c.insured_id3, " & _
                    " c.medicare_ins_type_code2, c.medicare_ins_type_code3, c.insur_signature_dt, c.insur_signature_dt2, c.insur_signature_dt3, c.insur_release_funds, " & _
                    " c.insur_release_funds2, c.insur_release_funds3, i.name insurance_name, i.phone1, i.address1, i.address2, i.city, i.state, i.zip, i.payer_type, i.payer_id, " & _
                    " i.payer_sub_id, i.use_rendering_for_refer_prov, i.box_15, i.box_17_a, i.box_17_b, i.box_24_e, i.box_24_i, i.box_24_j, i.box_25, i.box_32, i.box_32_a, i.box_32_b, " & _
                    " i.box_33, i.box_33_a, i.box_33_b, i.Box_31, i.Box_29, i.remove_addr2_blank, i.box31_file_sig, i.box11_b_claim_no, i.always_use_case_provider, " & _
                    " i.alternate_method, i.phys_sig_first_name_first, i.do_not_show_phys_name, i.do_not_remove_dx_chars, i.do_not_send_zero_charges, i.box_24i_blank_qualifier, i.box_12_two_digit_year "

                SQL &= " FROM cases c  "

                ' The level suffix picks the case columns for this claim: "" for primary
                ' (insurance_id), "2" for secondary (insurance_id2), "3" for tertiary. A level
                ' that matches none of the three keeps the primary columns, but none of the level
                ' flags is set.
                SQL &= " LEFT OUTER JOIN insurance i ON c.insurance_id" & sinsurance_id & " = i.insurance_id "

                ' Case and patient must both match. With no row, every payer setting stays "",
                ' none of the defaults below is applied, and the insurer name and address stay
                ' empty.
                SQL &= " WHERE c.case_id = " & _caseId.ToString & " AND c.patient_id = " & _patientId.ToString & " "
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                ' Normally one row. Every assignment in this loop runs per row, so with several
                ' rows the last one read wins.
                Do While dr.Read

                    box_15 = sNullToEmpty(dr("box_15"))
                    box_17_a = sNullToEmpty(dr("box_17_a"))
                    box_17_b = sNullToEmpty(dr("box_17_b"))
                    box_24_e = sNullToEmpty(dr("box_24_e"))
                    box_24_i = sNullToEmpty(dr("box_24_i"))
                    box_24_j = sNullToEmpty(dr("box_24_j"))
                    box_25 = sNullToEmpty(dr("box_25"))

                    box_32 = sNullToEmpty(dr("box_32"))
                    box_32_a = sNullToEmpty(dr("box_32_a"))
                    box_32_b = sNullToEmpty(dr("box_32_b"))
                    box_33 = sNullToEmpty(dr("box_33"))
                    box_33_a = sNullToEmpty(dr("box_33_a"))
                    box_33_b = sNullToEmpty(dr("box_33_b"))
                    box_31 = sNullToEmpty(dr("box_31"))
                    box_29 = sNullToEmpty(dr("box_29"))
                    box11_b_claim_no = sNullToEmpty(dr("box11_b_claim_no"))
                    always_use_case_provider = sNullToEmpty(dr("always_use_case_provider"))

                    ' box13Y is set to "Y" on every case row read.
                    box13Y = "Y" ' added 2011.08.01 SC no longer using Y/N logic

                    sdo_not_show_phys_name = sNullToEmpty(dr("do_not_show_phys_name"))
                    sdo_not_send_zero_charges = sNullToEmpty(dr("do_not_send_zero_charges"))
                    sbox_24i_blank_qualifier = sNullToEmpty(dr("box_24i_blank_qualifier"))
                    sbox_12_two_digit_year = sNullToEmpty(dr("box_12_two_digit_year"))
                    ' Empty payer settings for these boxes get defaults. Boxes 15, 17, 24E, 24I,
                    ' 29, 31, 32B and 33B get none, so an empty value means no choice for them.
                    If box_24_j = "" Then
                        box_24_j = "Provider NPI"
                    End If
                    If box_25 = "" Then
                        box_25 = "Practice Tax ID"
                    End If
                    If box_32 = "" Then
                        box_32 = "Office Info"
                    End If
                    If box_32_a = "" Then
                        box_32_a = "Office NPI"
                    End If
                    If box_33 = "" Then
                        box_33 = "Provider Name & Practice Info"
                    End If
                    If box_33_a = "" Then
                        box_33_a = "Provider NPI"
                    End If

                    ' Only "Y" turns the flag on. Any other value keeps first-name-last order.
                    If sNullToEmpty(dr("phys_sig_first_name_first")) = "Y" Then
                        bPhysSigFirstNameFirst = True
                    End If

                    If sNullToEmpty(dr("do_not_remove_dx_chars")) = "Y" Then
                        bRemoveDxChars = False
                    End If

                    ' The case insurance id for this level is used later to find provider override
                    ' settings.
                    iCaseInsuranceId = intNullToEmpty(dr("insurance_id" & sinsurance_id))
                    ' remove_addr2_blank and box31_file_sig are passed to the form unchanged.
                    SetFormField("remove_addr2_blank", sNullToEmpty(dr("remove_addr2_blank")), False)
                    SetFormField("box31_sig_on_file", sNullToEmpty(dr("box31_file_sig")), False)

                    If sNullToEmpty(dr("use_rendering_for_refer_prov")) = "Y" Then
                        bUseRenderingForReferPhysician = True
                    End If
                    SetFormField("claim_ins_level", sInsuranceLevel, False)
                    SetFormField("ins_payer_id", sNullToEmpty(dr("payer_id")), False)
                    SetFormField("ins_payer_sub_id", sNullToEmpty(dr("payer_sub_id")), False)
                    ' The payer type drives the plan-type checkbox. "MB" also switches on the
                    ' Medicare handling of the insured block, group number, referring ids and
                    ' accident dates.
                    insured_payer_type = sNullToEmpty(dr("payer_type"))
                    ' The Medicare insurance type code exists only for the second and third
                    ' levels.
                    If bIsSecondaryIns Or bIsTertiaryIns Then
                        SetFormField("med_ins_type_code", sNullToEmpty(dr("medicare_ins_type_code" & sinsurance_id)), False)
                    End If
                    ' GP is reported as CI. CA marks CHAMPVA but is reported as CH. CH itself
                    ' marks TRICARE, and only MB sets the Medicare flag used further down.
                    Select Case insured_payer_type
                        Case "CI", "GP"
                            SetFormField("grp_health_plan", "X", False)
                            If insured_payer_type = "GP" Then insured_payer_type = "CI"

                        Case "CA"
                            SetFormField("champva", "X", False)
                            insured_payer_type = "CH"
                        Case "CH"
                            SetFormField("tricare", "X", False)
                        Case "MB"
                            SetFormField("medicare", "X", False)
                            bIsMedicare = True
                        Case "MC"
                            SetFormField("medicaid", "X", False)
                        Case Else
                            SetFormField("other", "X", False)
                    End Select
                    ' The checkbox above follows the original type, while payer_type_code receives
                    ' the mapped one.
                    SetFormField("payer_type_code", insured_payer_type, False)
                    SetFormField("insur_policy_no", sNullToEmpty(dr("insur_policy_no" & sinsurance_id)), False)
                    ' This level's policy number goes both to the form and to the alternate
                    ' values.
                    alternateValues.InsuredPolicyNumber = sNullToEmpty(dr("insur_policy_no" & sinsurance_id))


                    ' An insured id of 0 means no insured record, and the claim is then filled as
                    ' if the patient were the insured.
                    If intNullToEmpty(dr("insured_id" & sinsurance_id)) = 0 Then
                        bNoInsured = True
                    End If
                    ' For Medicare with the patient as insured: the claim wizard keeps the patient
                    ' address, a primary claim clears the insured block, and secondary or tertiary
                    ' claims print "SAME".
                    If (sNullToEmpty(dr("insur_rel_to_patient" & sinsurance_id)) = "Self" Or bNoInsured) Then
                        If (bIsMedicare) Then
                            ' _WhoCalledMe tells which screen asked for the data. The claim wizard
                            ' always keeps the insured address filled.
                            If _WhoCalledMe = CalledFrom.ClaimWizard Then
                                'no reason to clear anything, just use the patient address
                                SetFormField("insured_address", patient_address11, False)
                                SetFormField("insured_address2", patient_address21, False)
                                SetFormField("insured_city", patient_city1, False)
                                SetFormField("insured_state", patient_state1, False)
                                SetFormField("insured_zip", patient_zip1, False)
                                SetFormField("insured_phone", patient_phone1, False)
                            ElseIf bIsPrimaryIns Then
                                SetFormField("insured_name", "", False)
                                SetFormField("insured_address", "", False)
                                SetFormField("insured_address2", "", False)
                                SetFormField("insured_city", "", False)
                                SetFormField("insured_state", "", False)
                                SetFormField("insured_zip", "", False)
                                SetFormField("insured_phone", "", False)
                            ElseIf (bIsSecondaryIns Or bIsTertiaryIns) Then
                                SetFormField("insured_name", "SAME", False)
                                SetFormField("insured_address", "SAME", False)
                                SetFormField("insured_address2", "", False)
                                SetFormField("insured_city", "", False)
                                SetFormField("insured_state", "", False)
                                SetFormField("insured_zip", "", False)
                                SetFormField("insured_phone", "", False)
                            End If
                        Else
                            ' Name format is "Last, First, M", with ", M" only when an initial
                            ' exists.
                            SetFormField("insured_name", patient_last_name1 & ", " & patient_first_name1 & IIf(patient_middle_name1 <> "", ", " & patient_middle_name1, ""), False)
                            SetFormField("insured_address", patient_address11, False)
                            SetFormField("insured_address2", patient_address21, False)
                            SetFormField("insured_city", patient_city1, False)
                            SetFormField("insured_state", patient_state1, False)
                            SetFormField("insured_zip", patient_zip1, False)
                            SetFormField("insured_phone", patient_phone1, False)
                        End If

                        ' The insured name parts, alternate values, birth date and sex are filled
                        ' from the patient whatever the Medicare branch above did, even when the
                        ' printed insured block was cleared.
                        SetFormField("insured_first_name", patient_first_name1, False)
                        SetFormField("insured_last_name", patient_last_name1, False)
                        SetFormField("insured_middle_name", patient_middle_name1, False)
                        alternateValues.InsuredName = patient_last_name1 & ", " & patient_first_name1 & IIf(patient_middle_name1 <> "", ", " & patient_middle_name1, "")
                        alternateValues.InsuredAddress1 = patient_address11
                        alternateValues.InsuredAddress2 = patient_address21
                        alternateValues.InsuredCity = patient_city1
                        alternateValues.InsuredState = patient_state1
                        alternateValues.InsuredZipCode = patient_zip1
                        alternateValues.InsuredPhone = patient_phone1

                        If patient_dt_birth.ToString("yyyy") <> "0001" Then
                            SetFormField("insured_birth_mm", patient_dt_birth.ToString("MM"), False)
                            SetFormField("insured_birth_dd", patient_dt_birth.ToString("dd"), False)
                            SetFormField("insured_birth_yy", patient_dt_birth.ToString("yyyy"), False)

                            alternateValues.InsuredBirthMonth = patient_dt_birth.ToString("MM")
                            alternateValues.InsuredBirthDay = patient_dt_birth.ToString("dd")
                            alternateValues.InsuredBirthYear = patient_dt_birth.ToString("yyyy")
                        End If

                        If patient_sex1 = "Female" Then
                            SetFormField("insured_sex_female", "X", False)
                            alternateValues.InsuredSexFemale = "X"
                        Else
                            SetFormField("insured_sex_male", "X", False)
                            alternateValues.InsuredSexMale = "X"
                        End If
                    Else
                        ' Another person is the insured. The record is read by this level's
                        ' insured_id on the second connection while the case reader dr stays open.
                        Dim insured_address11 As String = ""
                        Dim insured_address21 As String = ""
                        Dim insured_phone1 As String = ""
                        ' The default source is the patient table, keyed by the insured id of this
                        ' level.
                        SQL2 = "select p.last_name + ' ' + p.first_name insured_name, p.address_1, p.address_2, p.city, p.state, p.zip, p.date_of_birth, p.phone_1, p.sex, p.first_name, p.last_name, p.middle_initial, p.phone_2, p.mobile_phone_1 from patient p where p.patient_id = " & intNullToEmpty(dr("insured_id" & sinsurance_id)).ToString
                        ' NonPatient insureds are read from the guarantor table, and everyone else
                        ' from the patient table, using the same columns.
                        If sNullToEmpty(dr("insured_type" & sinsurance_id)) = "NonPatient" Then
                            SQL2 = "select p.last_name + ' ' + p.first_name insured_name, p.address_1, p.address_2, p.city, p.state, p.zip, p.date_of_birth, p.phone_1, p.sex, p.first_name, p.last_name, p.middle_initial, p.phone_2, p.mobile_phone_1 from guarantor p where p.guarantor_id = " & intNullToEmpty(dr("insured_id" & sinsurance_id)).ToString
                        End If
                        dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                        Do While dr2.Read

                            insured_address11 = sNullToEmpty(dr2("address_1"))
                            If insured_address11 <> "" Then
                                insured_address11 = insured_address11.Replace("#", "")
                                insured_address11 = insured_address11.Replace(".", "")
                                insured_address11 = insured_address11.Replace(",", "")
                            End If
                            insured_address21 = sNullToEmpty(dr2("address_2"))
                            If insured_address21 <> "" Then
                                insured_address21 = insured_address21.Replace("#", "")
                                insured_address21 = insured_address21.Replace(".", "")
                                insured_address21 = insured_address21.Replace(",", "")
                            End If

                            ' Insured phones fall back from home to mobile to second phone. Here
                            ' only empty values are skipped.
                            If sNullToEmpty(dr2("phone_1")) <> "" Then ' rev 2010.12.29 including the mobile phone for field 13 on the CMS1500
                                insured_phone1 = sNullToEmpty(dr2("phone_1"))
                            ElseIf sNullToEmpty(dr2("mobile_phone_1")) <> "" Then
                                insured_phone1 = sNullToEmpty(dr2("mobile_phone_1"))
                            ElseIf sNullToEmpty(dr2("phone_2")) <> "" Then
                                insured_phone1 = sNullToEmpty(dr2("phone_2"))
                            End If

                            If insured_phone1 <> "" Then
                                insured_phone1 = insured_phone1.Replace("(", "")
                                insured_phone1 = insured_phone1.Replace(")", "")
                                insured_phone1 = insured_phone1.Replace("-", "")
                                insured_phone1 = insured_phone1.Trim()
                            End If
                            ' Medicare with another insured follows the same three cases as above,
                            ' but secondary and tertiary claims print the insured's own details
                            ' instead of "SAME".
                            If (bIsMedicare) Then
                                If (_WhoCalledMe = CalledFrom.ClaimWizard) Then
                                    'no reason to clear anything, just use the insured address
                                    SetFormField("insured_address", insured_address11, False)
                                    SetFormField("insured_address2", insured_address21, False)
                                    SetFormField("insured_city", sNullToEmpty(dr2("city")), False)
                                    SetFormField("insured_state", sNullToEmpty(dr2("state")), False)
                                    SetFormField("insured_zip", sNullToEmpty(dr2("zip")), False)
                                    SetFormField("insured_phone", insured_phone1, False)
                                ElseIf (bIsPrimaryIns) Then
                                    SetFormField("insured_name", "", False)
                                    SetFormField("insured_address", "", False)
                                    SetFormField("insured_address2", "", False)
                                    SetFormField("insured_city", "", False)
                                    SetFormField("insured_state", "", False)
                                    SetFormField("insured_zip", "", False)
                                    SetFormField("insured_phone", "", False)
                                ElseIf (bIsSecondaryIns Or bIsTertiaryIns) Then
                                    SetFormField("insured_name", sNullToEmpty(dr2("last_name")) & ", " & sNullToEmpty(dr2("first_name")) & IIf(sNullToEmpty(dr2("middle_initial")) <> "", ", " & GetInitial(sNullToEmpty(dr2("middle_initial"))), ""), False)
                                    SetFormField("insured_address", insured_address11, False)
                                    SetFormField("insured_address2", insured_address21, False)
                                    SetFormField("insured_city", sNullToEmpty(dr2("city")), False)
                                    SetFormField("insured_state", sNullToEmpty(dr2("state")), False)
                                    SetFormField("insured_zip", sNullToEmpty(dr2("zip")), False)
                                    SetFormField("insured_phone", insured_phone1, False)
                                End If
                            Else
                                SetFormField("insured_name", sNullToEmpty(dr2("last_name")) & ", " & sNullToEmpty(dr2("first_name")) & IIf(sNullToEmpty(dr2("middle_initial")) <> "", ", " & GetInitial(sNullToEmpty(dr2("middle_initial"))), ""), False)
                                SetFormField("insured_address", insured_address11, False)
                                SetFormField("insured_address2", insured_address21, False)
                                SetFormField("insured_city", sNullToEmpty(dr2("city")), False)
                                SetFormField("insured_state", sNullToEmpty(dr2("state")), False)
                                SetFormField("insured_zip", sNullToEmpty(dr2("zip")), False)
                                SetFormField("insured_phone", insured_phone1, False)
                            End If

                            ' The name parts and alternate values come from the insured record in
                            ' every branch above.
                            SetFormField("insured_first_name", sNullToEmpty(dr2("first_name")), False)
                            SetFormField("insured_last_name", sNullToEmpty(dr2("last_name")), False)
                            SetFormField("insured_middle_name", GetInitial(sNullToEmpty(dr2("middle_initial"))), False)
                            alternateValues.InsuredName = sNullToEmpty(dr2("last_name")) & ", " & sNullToEmpty(dr2("first_name")) & IIf(sNullToEmpty(dr2("middle_initial")) <> "", ", " & GetInitial(sNullToEmpty(dr2("middle_initial"))), "")
                            alternateValues.InsuredAddress1 = insured_address11
                            alternateValues.InsuredAddress2 = insured_address21
                            alternateValues.InsuredCity = sNullToEmpty(dr2("city"))
                            alternateValues.InsuredState = sNullToEmpty(dr2("state"))
                            alternateValues.InsuredZipCode = sNullToEmpty(dr2("zip"))
                            alternateValues.InsuredPhone = insured_phone1

                            Dim insured_date_birth As Date = dtNullToEmpty(dr2("date_of_birth"))
                            If insured_date_birth.ToString("yyyy") <> "0001" Then
                                SetFormField("insured_birth_mm", dtNullToEmpty(dr2("date_of_birth")).ToString("MM"), False)
                                SetFormField("insured_birth_dd", dtNullToEmpty(dr2("date_of_birth")).ToString("dd"), False)
                                SetFormField("insured_birth_yy", dtNullToEmpty(dr2("date_of_birth")).ToString("yyyy"), False)

                                alternateValues.InsuredBirthMonth = dtNullToEmpty(dr2("date_of_birth")).ToString("MM")
                                alternateValues.InsuredBirthDay = dtNullToEmpty(dr2("date_of_birth")).ToString("dd")
                                alternateValues.InsuredBirthYear = dtNullToEmpty(dr2("date_of_birth")).ToString("yyyy")
                            End If
                            If sNullToEmpty(dr2("sex")) = "Female" Then
                                SetFormField("insured_sex_female", "X", False)
                                alternateValues.InsuredSexFemale = "X"
                            Else
                                SetFormField("insured_sex_male", "X", False)
                                alternateValues.InsuredSexMale = "X"
                            End If

                        Loop
                        ' dr2 is closed before TmpConnection2 runs its next query.
                        dr2.Close()
                    End If

                    ' A relation outside Self, Spouse, Child and Other checks no relation box,
                    ' unless the insured is missing.
                    If sNullToEmpty(dr("insur_rel_to_patient" & sinsurance_id)) = "Self" Or bNoInsured Then
                        SetFormField("relation_self", "X", False)
                    ElseIf sNullToEmpty(dr("insur_rel_to_patient" & sinsurance_id)) = "Spouse" Then
                        SetFormField("relation_spouse", "X", False)
                    ElseIf sNullToEmpty(dr("insur_rel_to_patient" & sinsurance_id)) = "Child" Then
                        SetFormField("relation_child", "X", False)
                    ElseIf sNullToEmpty(dr("insur_rel_to_patient" & sinsurance_id)) = "Other" Then
                        SetFormField("relation_other", "X", False)
                    End If

                    'Other option health plan y/n
                    Dim slevel As String = ""
                    ' slevel is the suffix of the other health plan. It is "2" for a primary claim
                    ' whose case has a secondary insurer, "3" for a secondary claim with a
                    ' tertiary insurer, and "" otherwise. A tertiary claim always keeps "".
                    If bIsPrimaryIns Then
                        ' A primary claim has another plan when the case's secondary insurer id is
                        ' above 0.
                        If intNullToEmpty(dr("insurance_id2")) > 0 Then
                            slevel = "2"
                        End If
                    Else
                        ' A secondary claim takes the tertiary insurer as the other plan first,
                        ' and the primary only when there is no tertiary.
                        If bIsSecondaryIns Then
                            If intNullToEmpty(dr("insurance_id3")) > 0 Then
                                slevel = "3"
                            ElseIf intNullToEmpty(dr("insurance_id")) > 0 Then
                                slevel = ""
                            End If
                        End If
                    End If

                    ' On secondary and tertiary claims an empty slevel still reads the primary
                    ' columns below. Because slevel is empty, the "No" box for another health plan
                    ' is marked further down.
                    If slevel <> "" Or ((bIsSecondaryIns Or bIsTertiaryIns) And intNullToEmpty(dr("insurance_id")) > 0) Then
                        'if no other health plan do not get records
                        SQL2 = "select p.last_name + ' ' + p.first_name insured_name, p.address_1, p.address_2, p.city, p.state, p.zip, p.date_of_birth, p.phone_1, p.sex, p.first_name, p.last_name, p.middle_initial, c.insur_policy_no" & slevel & " policy_no, c.insur_group_no" & slevel & " group_no, c.insur_group_name" & slevel & " group_name from patient p, cases c where c.case_id = " & _caseId.ToString & " and c.patient_id= " & _patientId.ToString & " and c.patient_id=p.patient_id "

                        ' A NonPatient other insured is read from guarantor, whose own policy,
                        ' group and group-name columns replace the case columns of the default
                        ' query.
                        If sNullToEmpty(dr("insured_type" & slevel)) = "NonPatient" Then
                            SQL2 = "select p.last_name + ' ' + p.first_name insured_name, p.address_1, p.address_2, p.city, p.state, p.zip, p.date_of_birth, p.phone_1, p.sex, p.first_name, p.last_name, p.middle_initial,  p.insur_policy_no policy_no, p.insur_group_no group_no, p.insur_group_name group_name from guarantor p where p.guarantor_id = " & intNullToEmpty(dr("insured_id" & slevel)).ToString
                        End If
                        dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                        ' Each row writes the other insured's name parts and policy, so with
                        ' several rows the last one wins.
                        Do While dr2.Read
                            SetFormField("other_ins_name", sNullToEmpty(dr2("last_name")) & ", " & sNullToEmpty(dr2("first_name")) & IIf(sNullToEmpty(dr2("middle_initial")) <> "", ", " & GetInitial(sNullToEmpty(dr2("middle_initial"))), ""), False)
                            SetFormField("other_ins_first_name", sNullToEmpty(dr2("first_name")), False)
                            SetFormField("other_ins_last_name", sNullToEmpty(dr2("last_name")), False)
                            ' other_ins_middle_int receives ", " followed by the initial, or ""
                            ' when there is no middle initial.
                            SetFormField("other_ins_middle_int", IIf(sNullToEmpty(dr2("middle_initial")) <> "", ", " & GetInitial(sNullToEmpty(dr2("middle_initial"))), ""), False)
                            SetFormField("other_ins_grp_policy", sNullToEmpty(dr2("policy_no")), False)
                            '*** ALT VALUE ***
                            alternateValues.OtherInsuredName = sNullToEmpty(dr2("last_name")) & ", " & sNullToEmpty(dr2("first_name")) & IIf(sNullToEmpty(dr2("middle_initial")) <> "", ", " & GetInitial(sNullToEmpty(dr2("middle_initial"))), "")
                            alternateValues.OtherInsuredPolicyNumber = sNullToEmpty(dr2("policy_no"))

                        Loop
                        dr2.Close()

                        ' Plan name of the other insurance, found by the case's insurance id with
                        ' the slevel suffix. With slevel "" on a secondary or tertiary claim, this
                        ' is the primary insurer.
                        SQL2 = "Select name from insurance where insurance_id = " & intNullToEmpty(dr("insurance_id" & slevel)).ToString
                        dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                        Do While dr2.Read
                            alternateValues.OtherInsurancePlanName = sNullToEmpty(dr2("name"))

                        Loop
                        dr2.Close()
                    End If

                    ' "Auto/Workers Comp" marks both the employment and the auto accident boxes,
                    ' and the auto place comes from the claim's level.
                    If sNullToEmpty(dr("accident_type")) = "Workers Comp" Or sNullToEmpty(dr("accident_type")) = "Auto/Workers Comp" Then
                        SetFormField("employ_accident_y", "X", False)
                    Else
                        SetFormField("employ_accident_n", "X", False)
                    End If
                    If sNullToEmpty(dr("accident_type")) = "Auto Accident" Or sNullToEmpty(dr("accident_type")) = "Auto/Workers Comp" Then
                        SetFormField("auto_accident_y", "X", False)
                        SetFormField("auto_place", sNullToEmpty(dr("auto_place" & sinsurance_id)), False)
                    Else
                        SetFormField("auto_accident_n", "X", False)
                    End If
                    ' The three accident questions are tested separately, so each one always gets
                    ' exactly one of its Y or N boxes.
                    If sNullToEmpty(dr("accident_type")) = "Other Accident" Then
                        SetFormField("other_accident_y", "X", False)
                    Else
                        SetFormField("other_accident_n", "X", False)
                    End If
                    ' The insurer name, address and city line come from the insurer joined for
                    ' this level and are written near the end of the claim.
                    insurance_name = sNullToEmpty(dr("insurance_name"))

                    'first page pri sec gets ins plan name
                    'second page gets other insurance plan name
                    insurance_address1 = sNullToEmpty(dr("address1"))
                    If insurance_address1 <> "" Then
                        insurance_address1 = insurance_address1.Replace("#", "")
                        insurance_address1 = insurance_address1.Replace(".", "")
                        insurance_address1 = insurance_address1.Replace(",", "")
                    End If
                    insurance_address2 = sNullToEmpty(dr("address2"))
                    If insurance_address2 <> "" Then
                        insurance_address2 = insurance_address2.Replace("#", "")
                        insurance_address2 = insurance_address2.Replace(".", "")
                        insurance_address2 = insurance_address2.Replace(",", "")
                    End If
                    insurance_city = sNullToEmpty(dr("city"))
                    insurance_state = sNullToEmpty(dr("state"))
                    insurance_zip = sNullToEmpty(dr("zip"))

                    ' Built as "City, ST ZIP" from the insurer row.
                    insurance_city_st = sNullToEmpty(dr("city")) & ", " & sNullToEmpty(dr("state")) & " " & sNullToEmpty(dr("zip"))

                    ' This level's insured claim number prints only when the payer's
                    ' box11_b_claim_no is "Y".
                    If box11_b_claim_no = "Y" Then SetFormField("insured_claim_no", sNullToEmpty(dr("insur_claim_no" & sinsurance_id)), False)
                    alternateValues.InsurancePlanName = insurance_name
                    ' For Medicare the group number and other-plan name come from fixed levels.
                    ' Other payers use the plan group name and number of this claim's level.
                    If bIsMedicare Then
                        If bIsPrimaryIns Then
                            ' For a primary Medicare claim the group number is written three times
                            ' in order: "None", then "" for the claim wizard, then the primary
                            ' group number. box13Y is "Y" after any case row, so the last write
                            ' decides.
                            SetFormField("insured_group_no", "None", False)
                            If _WhoCalledMe = CalledFrom.ClaimWizard Then
                                SetFormField("insured_group_no", "", True)
                            End If
                            If box13Y = "Y" Then
                                SetFormField("insured_group_no", sNullToEmpty(dr("insur_group_no")), False)
                            End If

                        ElseIf bIsSecondaryIns Then
                            ' Medicare secondary: the group number comes from the primary columns,
                            ' the other-insured policy written above is emptied, and the other
                            ' plan name is read by insurance_id2.
                            SetFormField("insured_group_no", sNullToEmpty(dr("insur_group_no")), False)
                            SetFormField("other_ins_grp_policy", "", True)
                            SQL2 = "Select name from insurance where insurance_id = " & intNullToEmpty(dr("insurance_id2")).ToString
                            dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                            Do While dr2.Read
                                SetFormField("other_ins_plan_name", sNullToEmpty(dr2("name")), False)
                            Loop
                            dr2.Close()
                        ElseIf bIsTertiaryIns Then
                            ' Medicare tertiary: the other plan name is read by insurance_id2 and
                            ' the policy comes from insur_policy_no3.
                            SQL2 = "Select name from insurance where insurance_id = " & intNullToEmpty(dr("insurance_id2")).ToString
                            dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                            Do While dr2.Read
                                SetFormField("other_ins_plan_name", sNullToEmpty(dr2("name")), False)
                            Loop
                            dr2.Close()
                            SetFormField("other_ins_grp_policy", sNullToEmpty(dr("insur_policy_no3")), False)
                        End If
                    Else
                        ' Outside Medicare, the plan name and group number come from this level's
                        ' case columns. Secondary and tertiary claims also take the other plan
                        ' name from the slevel columns.
                        SetFormField("insur_plan_name", sNullToEmpty(dr("insur_group_name" & sinsurance_id)), False)
                        If bIsSecondaryIns Or bIsTertiaryIns Then SetFormField("other_ins_plan_name", sNullToEmpty(dr("insur_group_name" & slevel)), False)
                        SetFormField("insured_group_no", sNullToEmpty(dr("insur_group_no" & sinsurance_id)), False)
                    End If
                    ' The alternate group number is always this level's, whatever the Medicare
                    ' branch printed.
                    alternateValues.InsuredGroupNumber = sNullToEmpty(dr("insur_group_no" & sinsurance_id))
                    If slevel <> "" Then
                        SetFormField("other_health_plan_y", "X", False)
                        alternateValues.SecondInsurancePlanYes = "X"
                    Else
                        SetFormField("other_health_plan_n", "X", False)
                        alternateValues.SecondInsurancePlanNo = "X"
                    End If

                    'box 19
                    Dim diag11 As String = ""
                    ' Condition values: diag21 and diag21b hold the onset date and its type,
                    ' diag22 and diag22b the other date and its type, and diag11 the box 19 note.
                    Dim diag21 As Date = Nothing
                    Dim diag21b As String = ""
                    Dim diag22 As Date = Nothing
                    Dim diag22b As String = ""
                    Dim hosp_dt1 As Date = Nothing
                    Dim hosp_dt2 As Date = Nothing
                    Dim no_work_from As Date = Nothing
                    Dim no_work_to As Date = Nothing
                    Dim diag23 As String = ""
                    Dim condition_code_found As Boolean = False
                    Dim condition_code As String = ""
                    ' Set when any matching condition row has onset_override_box14 "Y". Once set,
                    ' it is never cleared.
                    Dim override_char14 As Boolean = False

                    ' The condition must cover the payment date: start ≤ date ≤ end, or an open
                    ' end. The "u" format begins with the ten-character yyyy-MM-dd part, so the
                    ' date string does not depend on culture.
                    SQL2 = "select a.onset_initial_dt, a.other_dt, a.unable_work_from_dt, a.unable_work_to_dt, a.hospital_from_dt, a.hospital_to_dt, a.box_19, a.start_dt, a.end_dt, a.onset_initial_dt_type, a.other_dt_type, a.condition_code, a.onset_override_box14 " & _
        " from patient_condition a" & _
        " where a.patient_id = " & _patientId.ToString & " and a.case_id=" & _caseId.ToString & _
        " and (('" & dtPaymentDate.ToString("u").Substring(0, 10) & "' BETWEEN a.start_dt and a.end_dt) or (a.start_dt <= '" & dtPaymentDate.ToString("u").Substring(0, 10) & "' and a.end_dt is null)) " & _
        " order by 8 ASC"

                    ' Rows come ordered by start_dt (column 8), and each row overwrites the
                    ' values. The matching condition that started last therefore supplies the
                    ' dates, the note and the condition code.
                    dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)

                    Do While dr2.Read
                        diag21b = sNullToEmpty(dr2("onset_initial_dt_type"))
                        diag21 = dtNullToEmpty(dr2("onset_initial_dt"))
                        hosp_dt1 = dtNullToEmpty(dr2("hospital_from_dt"))
                        hosp_dt2 = dtNullToEmpty(dr2("hospital_to_dt"))
                        no_work_from = dtNullToEmpty(dr2("unable_work_from_dt"))
                        no_work_to = dtNullToEmpty(dr2("unable_work_to_dt"))
                        diag22b = sNullToEmpty(dr2("other_dt_type"))
                        diag22 = dtNullToEmpty(dr2("other_dt"))
                        diag11 = sNullToEmpty(dr2("box_19"))
                        condition_code = sNullToEmpty(dr2("condition_code"))

                        If sNullToEmpty(dr2("onset_override_box14")) = "Y" Then override_char14 = True
                    Loop
                    dr2.Close()


                    ' Written even when empty, for example when no condition covered the payment
                    ' date.
                    SetFormField("condition_code", condition_code, False)

                    ' The accident date and type come from the case row, not from the condition.
                    accident_type_dt = dtNullToEmpty(dr("accident_dt"))
                    accident_type_code = sNullToEmpty(dr("accident_type"))

                    If accident_type_dt.ToString("yyyy") <> "0001" Then
                        SetFormField("accident_dt_mm", accident_type_dt.ToString("MM"), False)
                        SetFormField("accident_dt_dd", accident_type_dt.ToString("dd"), False)
                        SetFormField("accident_dt_yy", accident_type_dt.ToString("yyyy"), False)
                        If bIsMedicare = False Then
                            ' Outside Medicare an accident type sets the accident qualifier and
                            ' sends the onset date to the second other-date fields instead of the
                            ' accident date.
                            Select Case accident_type_code
                                ' Accident types use qualifier 439 and Symptoms Onset uses 431.
                                ' Any other type leaves the qualifier "".
                                Case "Auto Accident", "Workers Comp", "Other Accident", "Auto/Workers Comp"
                                    sAccidentQual = "439"
                                    bUseFollowUpInitialTreatment = True
                                Case "Symptoms Onset"
                                    sAccidentQual = "431"
                                    bUseFollowUpInitialTreatment = True
                            End Select
                            ' Written whenever there is an accident date outside Medicare, so a
                            ' type outside both lists writes "".
                            SetFormField("accident_dt_qual", sAccidentQual, False)
                        End If
                    End If
                    ' The condition's other date goes to the other_dt fields, with a qualifier
                    ' mapped from its type text.
                    If diag22.ToString("yyyy") <> "0001" Then
                        Dim diag22b_qual As String = ""
                        ' An unknown date type writes the date with an empty qualifier.
                        Select Case diag22b
                            Case "Accident Date"
                                diag22b_qual = "439"
                            Case "Initial Treatment Date"
                                diag22b_qual = "454"
                            Case "Latest Visit Date"
                                diag22b_qual = "304"
                            Case "Last X-Ray Date"
                                diag22b_qual = "455"
                            Case "First Visit Date"
                                diag22b_qual = "444"
                            Case "Acute Manifestation Date"
                                diag22b_qual = "453"
                            Case "Same or Similar Illness Date"
                                diag22b_qual = "438"
                        End Select

                        SetFormField("other_dt_mm", diag22.ToString("MM"), False)
                        SetFormField("other_dt_dd", diag22.ToString("dd"), False)
                        SetFormField("other_dt_yy", diag22.ToString("yyyy"), False)
                        SetFormField("other_qual", diag22b_qual, False)
                    End If
                    If bIsMedicare Then
                        'rev 2010.01.07 SC ticket 2491
                        If diag11 = "" And Not diag22.ToString("yyyy") = "0001" And diag22b = "Last X-Ray Date" Then
                            SetFormField("other_dt_mm", "", True)
                            SetFormField("other_dt_dd", "", True)
                            SetFormField("other_dt_yy", "", True)
                            SetFormField("other_qual", "", True)
                            SetFormField("add_claim_info", diag22.ToString("MM/dd/yyyy"), False)
                        End If
                    End If
                    ' A "Blank" box 15 setting clears the other date after it was filled.
                    If box_15 = "Blank" Then
                        SetFormField("other_dt_mm", "", True)
                        SetFormField("other_dt_dd", "", True)
                        SetFormField("other_dt_yy", "", True)
                        SetFormField("other_qual", "", True)
                    End If
                    'qualifier for the onset / initial treatment date
                    Select Case diag21b
                        ' diag23 is the qualifier for the onset date wherever that date is
                        ' written. Types other than these two leave "".
                        Case "First Consulted"
                            diag23 = "454"
                        Case "Onset Date"
                            diag23 = "431"
                    End Select

                    If diag21.ToString("yyyy") <> "0001" Then
                        ' When no accident qualifier was chosen, the onset date replaces any
                        ' accident date written above, together with its own qualifier.
                        If bUseFollowUpInitialTreatment Then
                            SetFormField("other_dt2_mm", diag21.ToString("MM"), False)
                            SetFormField("other_dt2_dd", diag21.ToString("dd"), False)
                            SetFormField("other_dt2_yy", diag21.ToString("yyyy"), False)
                            SetFormField("other_qual2", diag23, False)
                        Else
                            SetFormField("accident_dt_mm", diag21.ToString("MM"), False)
                            SetFormField("accident_dt_dd", diag21.ToString("dd"), False)
                            SetFormField("accident_dt_yy", diag21.ToString("yyyy"), False)
                            SetFormField("accident_dt_qual", diag23, False)
                            ' Two-digit years apply only to the admin claim wizard with the
                            ' payer's box 12 setting.
                            If (sbox_12_two_digit_year = "Y" And _WhoCalledMe = CalledFrom.AdminClaimWizard) Then SetFormField("accident_dt_yy", diag21.ToString("yy"), False)
                        End If
                        ' The box 14 override writes the onset date into the accident date fields
                        ' even when an accident date was set above.
                        If override_char14 = True Then
                            SetFormField("accident_dt_mm", diag21.ToString("MM"), False)
                            SetFormField("accident_dt_dd", diag21.ToString("dd"), False)
                            SetFormField("accident_dt_yy", diag21.ToString("yyyy"), False)
                            SetFormField("accident_dt_qual", diag23, False)
                            If (sbox_12_two_digit_year = "Y" And _WhoCalledMe = CalledFrom.AdminClaimWizard) Then SetFormField("accident_dt_yy", diag21.ToString("yy"), False)
                        End If
                    End If

                    SetFormField("add_claim_info", diag11, False)

                    ' Unable-to-work and hospital dates come from the chosen condition. Each is
                    ' written only when its year is not 0001.
                    If no_work_from.ToString("yyyy") <> "0001" Then
                        SetFormField("no_work_from_dt_mm", no_work_from.ToString("MM"), False)
                        SetFormField("no_work_from_dt_dd", no_work_from.ToString("dd"), False)
                        SetFormField("no_work_from_dt_yy", no_work_from.ToString("yyyy"), False)
                    End If
                    If no_work_to.ToString("yyyy") <> "0001" Then
                        SetFormField("no_work_to_dt_mm", no_work_to.ToString("MM"), False)
                        SetFormField("no_work_to_dt_dd", no_work_to.ToString("dd"), False)
                        SetFormField("no_work_to_dt_yy", no_work_to.ToString("yyyy"), False)
                    End If
                    If hosp_dt1.ToString("yyyy") <> "0001" Then
                        SetFormField("hosp_dt_from_mm", hosp_dt1.ToString("MM"), False)
                        SetFormField("hosp_dt_from_dd", hosp_dt1.ToString("dd"), False)
                        SetFormField("hosp_dt_from_yy", hosp_dt1.ToString("yyyy"), False)
                    End If
                    If hosp_dt2.ToString("yyyy") <> "0001" Then
                        SetFormField("hosp_dt_to_mm", hosp_dt2.ToString("MM"), False)
                        SetFormField("hosp_dt_to_dd", hosp_dt2.ToString("dd"), False)
                        SetFormField("hosp_dt_to_yy", hosp_dt2.ToString("yyyy"), False)
                    End If
                    SQL = ""
                    ' The referring provider is read from the patient table by referral_id.
                    ' Non-Medicare payers also get the id and qualifier chosen by box 17A.
                    If sNullToEmpty(dr("referred_by_on_claim")) = "Y" Then
                        ' A referral id of 0 skips the lookup and leaves bReferralFound false, so
                        ' the rendering provider may fill the referring fields in the charge loop.
                        If intNullToEmpty(dr("referral_id")) > 0 Then
                            SQL2 = "select p.first_name + ' ' + p.last_name referred_name, p.first_name, p.last_name, p.tax_ein_no, p.npi, p.middle_initial, p.upin, p.license_no, p.commercial_no, p.taxonomy_code, p.industrial_acc_no, p.location_no, p.clia_no from patient p where p.patient_id = " & intNullToEmpty(dr("referral_id")).ToString
                            dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                            Do While dr2.Read
                                bReferralFound = True
                                SetFormField("refer_provider", sNullToEmpty(dr2("referred_name")), False)
                                SetFormField("refer_provider_first", sNullToEmpty(dr2("first_name")), False)
                                SetFormField("refer_provider_last", StripTitleFromLastName(sNullToEmpty(dr2("last_name"))), False)
                                SetFormField("ref_provider_middle", GetInitial(sNullToEmpty(dr2("middle_initial"))), False)
                                ' Medicare claims get no referring id or qualifier from box 17A
                                ' here.
                                If Not bIsMedicare Then
                                    ' Box 17A picks the referring id and its qualifier. Any other
                                    ' value, including an empty one, clears both.
                                    If box_17_a = "License No" Then
                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("license_no")), False)
                                        SetFormField("refer_provider_lbl", "0B", False)
                                    ElseIf box_17_a = "Provider UPIN" Then
                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("upin")), False)
                                        SetFormField("refer_provider_lbl", "1G", False)
                                    ElseIf box_17_a = "Provider Commercial Number" Then
                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("commercial_no")), False)
                                        SetFormField("refer_provider_lbl", "G2", False)
                                    ElseIf box_17_a = "Location Number" Then
                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("location_no")), False)
                                        SetFormField("refer_provider_lbl", "LU", False)
                                    ElseIf box_17_a = "Provider Taxonomy Code" Then
                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("taxonomy_code")), False)
                                        SetFormField("refer_provider_lbl", "PXC", False)
                                    ElseIf box_17_a = "Industrial Accident Number" Then
                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("industrial_acc_no")), False)
                                        SetFormField("refer_provider_lbl", "X5", False)
                                    ElseIf box_17_a = "CLIA Number" Then
                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("clia_no")), False)
                                        SetFormField("refer_provider_lbl", "X4", False)
                                    Else
                                        SetFormField("refer_provider_ein", "", False)
                                        SetFormField("refer_provider_lbl", "", False)
                                    End If

                                End If
                                ' The NPI prints when box 17B is "Provider NPI" or empty, and
                                ' otherwise it is cleared.
                                If box_17_b = "Provider NPI" Or box_17_b = "" Then
                                    SetFormField("refer_provider_npi", sNullToEmpty(dr2("npi")), False)
                                Else
                                    SetFormField("refer_provider_npi", "", False)
                                End If
                            Loop
                            dr2.Close()
                        End If
                    End If
                    ' Any value other than "Y", including an empty one, checks the No box.
                    If sNullToEmpty(dr("insur_accept_assignment" & sinsurance_id)) = "Y" Then
                        SetFormField("accept_assignment_y", "X", False)
                    Else
                        SetFormField("accept_assignment_n", "X", False)
                    End If
                    ' Signature-on-file date of this level. It supplies the patient and physician
                    ' signature dates when the global settings ask for it.
                    sign_dt = dtNullToEmpty(dr("insur_signature_dt" & sinsurance_id))
                    ' release_funds is written as stored, and "Y" also prints "Signature on file"
                    ' for the insured.
                    If sNullToEmpty(dr("insur_release_funds" & sinsurance_id)) = "Y" Then
                        SetFormField("insured_sig", "Signature on file", False)
                    End If
                    SetFormField("release_funds", sNullToEmpty(dr("insur_release_funds" & sinsurance_id)), False)
                    'rev 2010.07.23
                    _providerId = intNullToEmpty(dr("provider_id"))
                Loop
                ' _providerId now holds the case provider. The treating-provider lookup after the
                ' charges may replace it.
                dr.Close()

                ' The outside lab question is always answered No.
                SetFormField("outside_lab_n", "X", False)

                iCounter = 1
                'icd_ind ' 0 is icd10 9 is icd9
                Dim bIsIcd10 As String = ""
                Dim scode As String = ""
                ' Diagnoses of the visit matched through the payment's appointment and date. They
                ' are ordered by sequence_no, so the first one listed takes slot 1 and the first
                ' pointer letter.
                SQL = "Select DISTINCT dc.code, dc.description, dc.diagnostic_id, dc.is_icd10, pED.sequence_no " & _
                      "FROM visits v,phys_exam_diagnosis pED, diagnostic_codes dC, patient_payment pp " & _
                      "WHERE pp.payment_id =" & _paymentId.ToString & " And pp.appointment_id = v.appointment_id " & _
                      "And v.visit_id=pED.visit_id  and pED.diagnostic_id =dC.diagnostic_id And pp.payment_dt = v.visit_date and pp.patient_id=v.patient_id and pp.case_id=v.case_id " & _
                      "Order by sequence_no ASC"
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                Do While dr.Read
                    ' bIsIcd10 keeps the flag of the last diagnosis read, so icd_ind follows that
                    ' one code.
                    bIsIcd10 = sNullToEmpty(dr("is_icd10"))
                    scode = sNullToEmpty(dr("code"))

                    ' Dot removal changes only the printed code, not the diagnostic_id used for
                    ' the mapping.
                    If bRemoveDxChars Then scode = scode.Replace(".", "") 'icd10 decimals removed

                    ' Field names run from diagnosis1 to diagnosis12, following iCounter.
                    SetFormField("diagnosis" & iCounter.ToString, scode, False)
                    ' Each kept diagnosis maps its diagnostic_id to the letter at the same
                    ' position in alphaList: the first code takes alphaList(0), and so on. Charge
                    ' lines use these letters as pointers. Add fails if the same diagnostic_id
                    ' arrives twice.
                    aDxMapping.Add(intNullToEmpty(dr("diagnostic_id")), alphaList(iCounter - 1))
                    iCounter += 1
                    iCntFound = True
                    ' At most 12 diagnoses are placed. iCounter reaching 13 ends the read.
                    If iCounter > 12 Then Exit Do
                Loop
                dr.Close()



                If Not iCntFound Then

                    ' This fallback runs only when the appointment-based query found nothing. It
                    ' matches visits by payment date, patient and case alone, and numbering still
                    ' starts at 1.
                    SQL = "Select DISTINCT dc.code, dc.description, dc.diagnostic_id, dc.is_icd10, pED.sequence_no " & _
                         "FROM visits v,phys_exam_diagnosis pED, diagnostic_codes dC, patient_payment pp " & _
                         "WHERE pp.payment_id =" & _paymentId.ToString & " And pp.payment_dt = v.visit_date and pp.patient_id=v.patient_id and pp.case_id=v.case_id And v.visit_id=pED.visit_id  and pED.diagnostic_id =dC.diagnostic_id Order by sequence_no ASC"
                    dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                    Do While dr.Read
                        bIsIcd10 = sNullToEmpty(dr("is_icd10"))
                        scode = sNullToEmpty(dr("code"))

                        If bRemoveDxChars Then scode = scode.Replace(".", "") 'icd10 decimals removed

                        SetFormField("diagnosis" & iCounter.ToString, scode, False)
                        aDxMapping.Add(intNullToEmpty(dr("diagnostic_id")), alphaList(iCounter - 1))
                        iCounter += 1
                        iCntFound = True
                        If iCounter > 12 Then Exit Do
                    Loop
                    dr.Close()
                End If

                'rev 01.06.2010 SC
                'Diagnostic code 
                If bIsIcd10 = "Y" Then
                    SetFormField("icd_ind", "0", False) ' 0 is icd10
                Else
                    ' With no diagnosis found, bIsIcd10 stays "" and the indicator is 9.
                    SetFormField("icd_ind", "9", False) ' 9 is ic9
                End If

                ' At debug level 1, logs whether any diagnosis was found for the payment.
                If gSystemDebugLevel = 1 Then
                    If iCntFound Then
                        LogErrorToFile("Diagnosis found, paymentid = " & _paymentId.ToString)
                    Else
                        LogErrorToFile("Diagnosis not found, paymentid = " & _paymentId.ToString)
                    End If
                End If

                ' The resubmission code and original reference come from the last payment row
                ' read. Every row carries the same claim columns.
                SetFormField("resubmission_code", sResubCode, False)
                SetFormField("original_ref_no", sOrigRefNo, False)

                ' sAuth stays "" unless an authorization with visits left is found.
                Dim sAuth As String = ""
                Dim svisit_start_dt As String = ""
                Dim svisit_end_dt As String = ""
                Dim iVisitCount As Integer = 0
                Dim ivisit_number As Integer = 0
                Dim iUnits As Integer = 0
                '*****new prior_auth routine per ticket 2466 - SC 2010.02.23
                SQL = " SELECT b.prior_auth_id, b.case_id, b.insurance_id, b.auth_no, b.start_dt, b.end_dt,  " & _
                   " b.visits_allowed, b.patient_id,  a.from_dt, a.to_dt "
                ' Authorizations of the patient, the case and this level's insurer whose date
                ' range covers the claim's from date.
                SQL &= " FROM patient_claims a, patient_prior_auth b  "
                SQL &= " WHERE a.claim_id = " & claimId.ToString & " and a.patient_id = " & _patientId.ToString & " "
                ' The join column uses the same level suffix as the case lookup, so only
                ' authorizations for this claim's insurer match.
                SQL &= " and a.patient_id = b.patient_id and a.insurance_id" & sinsurance_id & " = b.insurance_id and b.case_id = " & _caseId.ToString
                ' An open end_dt counts as covering any from date on or after start_dt.
                SQL &= " and ((a.from_dt between b.start_dt and b.end_dt) OR (a.from_dt >= b.start_dt and b.end_dt is null)) "
                SQL &= " ORDER BY b.start_dt "

                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                Do While dr.Read
                    ' The visit window comes from the claim's from and to dates, not from the
                    ' authorization's dates. Visits are counted only inside the span this claim
                    ' covers.
                    svisit_start_dt = dtNullToEmpty(dr("from_dt")).ToShortDateString
                    svisit_end_dt = dtNullToEmpty(dr("to_dt")).ToShortDateString
                    ' The number of visits the authorization allows.
                    ivisit_number = intNullToEmpty(dr("visits_allowed"))
                    iVisitCount = 0
                    iUnits = 0

                    ' Visits are counted only when the authorization allows a positive number of
                    ' them.
                    If ivisit_number > 0 Then
                        'count visits in visit table
                        SQL2 = "select count(v.visit_id) visit_count from visits v where v.case_id = " & _caseId.ToString & " and v.patient_id = " & _patientId.ToString & " and visit_date between '" & svisit_start_dt & "' and '" & svisit_end_dt & "' "
                        ' The dates enter the query as ToShortDateString text in the current
                        ' culture's format.
                        dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                        Do While dr2.Read
                            'number of visits made
                            iVisitCount = intNullToEmpty(dr2("visit_count"))
                        Loop
                        dr2.Close()

                    End If
                    'this gives # of visits left
                    iUnits = ivisit_number - iVisitCount
                    ' Authorizations are tried in start-date order, and the first one with visits
                    ' left is used. Example: 10 allowed and 7 visits counted gives 3 left, so its
                    ' number is used; 10 allowed and 12 visits gives -2, so the next one is tried.
                    ' A visits_allowed of 0 skips the count and always qualifies.
                    If iUnits >= 0 Then
                        sAuth = sNullToEmpty(dr("auth_no"))
                        Exit Do
                    End If
                Loop
                dr.Close()
                ' Written even when no authorization qualified, which leaves the field empty.
                SetFormField("insur_prior_auth", sAuth, False)

                'Charges
                iCounter = 1
                ' iCounter was reset to 1 just above, so charge lines are numbered apart from the
                ' diagnosis slots. CurCptAmount is the per-unit amount of the current charge.
                Dim CurCptAmount As Decimal = 0
                ' After SplitDecimal, this holds the fractional part and iTotalMultDollars holds
                ' the whole dollars.
                Dim CurChargeTotalDollars As Decimal = 0
                Dim iTotalMultDollars As Integer = 0
                ' ttl_charge_dollars and ins_payments add up every kept charge of every payment.
                ' They feed the claim total and the paid amount.
                Dim ttl_charge_dollars As Decimal = 0
                Dim ins_payments As Decimal = 0
                Dim iChargeUnits As Integer = 0
                Dim sDiagPointer As String = ""
                Dim sTempString As String = ""
                Dim iCurPayAmount As Decimal = 0
                Dim bDiagPointerFound As Boolean = False
                Dim vCurrVisit As Date

                ' iCounter runs on across all payments of the claim, so charge lines are numbered
                ' 1..n over every payment. Ignored codes take no number.
                For Each iPaymentId As Integer In _aPaymentIds

                    ' Only CPT codes marked file_to_insurance "Y" are read, ordered by detail_id.
                    SQL = "Select cpt.cpt_code, cpt.description, pd.amt, pd.units, pd.cpt_code_id, pd.detail_id, cpt.place_of_service, cpt.mod_1, cpt.mod_2, cpt.mod_3, cpt.mod_4, cpt.clia_number_required, pp.payment_dt, pd.ins_payments, cpt.drug_code, cpt.drug_quantity, cpt.drug_measurement, cpt.billing_units " &
                       "FROM patient_payment_detail pd, patient_payment pp, cpt_codes cpt " &
                       "WHERE pp.payment_id =" & iPaymentId.ToString & " And pp.payment_id=pd.payment_id  and pd.cpt_code_id=cpt.cpt_code_id and cpt.file_to_insurance='Y' " &
                       "Order by pd.detail_id"
                    dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)

                    Do While dr.Read
                        Dim bIgnoreThisCode As Boolean = False
                        vCurrVisit = Nothing
                        Dim sAltCpt As String = ""
                        Dim sChargeDescription As String = ""
                        Dim scpt As String = ""
                        If gSystemDebugLevel = 1 Then LogErrorToFile("visit date set to nothing ......")
                        Dim smod1 As String = ""
                        Dim smod2 As String = ""
                        Dim smod3 As String = ""
                        Dim smod4 As String = ""
                        Dim snonspecificcode As String = ""
                        Dim bNoCharge As Boolean = False
                        ' Once any charge row needs a CLIA number, the flag stays on for the whole
                        ' claim. The office section then prints the office CLIA number.
                        If sNullToEmpty(dr("clia_number_required")) = "Y" Then bCliaRequired = True
                        ' The CPT's own modifiers are the starting point, and payer rows may
                        ' replace them.
                        smod1 = sNullToEmpty(dr("mod_1"))
                        smod2 = sNullToEmpty(dr("mod_2"))
                        smod3 = sNullToEmpty(dr("mod_3"))
                        smod4 = sNullToEmpty(dr("mod_4"))
                        ' Payer-specific settings for this CPT code under the claim's insurer.
                        ' With no row, the CPT's own modifiers and code are used.
                        SQL2 = "Select a.modifier_1, a.modifier_2, a.modifier_3, a.modifier_4, a.dont_file_to_insurance, a.non_specific, a.alt_cpt_code " & _
                               "FROM insurance_modifiers a " & _
                               "WHERE a.insurance_id = " & iInsuranceId.ToString & " And a.cpt_code_id = " & intNullToEmpty(dr("cpt_code_id")).ToString & " "
                        dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                        Do While dr2.Read
                            ' A payer-specific first modifier replaces all four CPT modifiers, and
                            ' modifiers 2 to 4 are then filled one by one where set. If several
                            ' rows match, the last row read wins.
                            If sNullToEmpty(dr2("dont_file_to_insurance")) = "Y" Then bIgnoreThisCode = True

                            If sNullToEmpty(dr2("modifier_1")) <> "" Then
                                smod1 = sNullToEmpty(dr2("modifier_1"))
                                smod2 = ""
                                smod3 = ""
                                smod4 = ""
                            End If
                            If sNullToEmpty(dr2("modifier_2")) <> "" Then smod2 = sNullToEmpty(dr2("modifier_2"))
                            If sNullToEmpty(dr2("modifier_3")) <> "" Then smod3 = sNullToEmpty(dr2("modifier_3"))
                            If sNullToEmpty(dr2("modifier_4")) <> "" Then smod4 = sNullToEmpty(dr2("modifier_4"))

                            ' non_specific and alt_cpt_code take the last payer row's values, even
                            ' when those values are empty.
                            snonspecificcode = sNullToEmpty(dr2("non_specific"))
                            sAltCpt = sNullToEmpty(dr2("alt_cpt_code"))
                        Loop
                        dr2.Close()

                        'Show charge only if total charge amount is <> 0
                        If sdo_not_send_zero_charges = "Y" And decNullToZero(dr("amt")) = 0 Then bIgnoreThisCode = True

                        ' The zero-charge test just above compares the per-unit amt, before units
                        ' are applied.
                        If Not bIgnoreThisCode Then
                            'Get all charge info
                            If sNullToEmpty(dr("drug_code")) <> "" And sNullToEmpty(dr("drug_measurement")) <> "" And sNullToEmpty(dr("drug_quantity")) <> "" Then
                                ' Drug details are attached only when the drug code, measurement
                                ' and quantity are all present.
                                SetFormField("charge_description" & iCounter.ToString, sChargeDescription, False)
                                ' The changed props are stored back under the same key so the
                                ' dictionary holds the drug details.
                                If aFormFields.TryGetValue("charge_description" & iCounter.ToString, formField) Then
                                    formField.DrugCode = sNullToEmpty(dr("drug_code"))
                                    formField.DrugQuantity = sNullToEmpty(dr("drug_quantity"))
                                    formField.DrugMeasurement = sNullToEmpty(dr("drug_measurement"))
                                    formField.DrugBillingUnits = sNullToEmpty(dr("billing_units"))
                                    aFormFields("charge_description" & iCounter.ToString) = formField
                                End If
                            End If
                            SetFormField("charge" & iCounter.ToString & "_mod1", smod1, False)
                            SetFormField("charge" & iCounter.ToString & "_mod2", smod2, False)
                            SetFormField("charge" & iCounter.ToString & "_mod3", smod3, False)
                            SetFormField("charge" & iCounter.ToString & "_mod4", smod4, False)
                            SetFormField("charge" & iCounter.ToString & "_non_spec", snonspecificcode, False)

                            'Date of Service
                            SetFormField("charge_from_dt_mm" & iCounter.ToString, dtNullToEmpty(dr("payment_dt")).ToString("MM"), False)
                            SetFormField("charge_from_dt_dd" & iCounter.ToString, dtNullToEmpty(dr("payment_dt")).ToString("dd"), False)
                            ' The from and to dates of a charge are both the payment date, with
                            ' two-digit years.
                            SetFormField("charge_from_dt_yy" & iCounter.ToString, dtNullToEmpty(dr("payment_dt")).ToString("yy"), False)
                            SetFormField("charge_to_dt_mm" & iCounter.ToString, dtNullToEmpty(dr("payment_dt")).ToString("MM"), False)
                            SetFormField("charge_to_dt_dd" & iCounter.ToString, dtNullToEmpty(dr("payment_dt")).ToString("dd"), False)
                            SetFormField("charge_to_dt_yy" & iCounter.ToString, dtNullToEmpty(dr("payment_dt")).ToString("yy"), False)
                            ' An empty place of service prints "11".
                            SetFormField("place_of_service" & iCounter.ToString, IIf(sNullToEmpty(dr("place_of_service")) = "", "11", sNullToEmpty(dr("place_of_service"))), False)

                            scpt = sNullToEmpty(dr("cpt_code"))
                            ' A payer alternate CPT code replaces the practice code on the form
                            ' only. The charge is still looked up by cpt_code_id.
                            If sAltCpt <> "" Then scpt = sAltCpt

                            SetFormField("charge_cpt" & iCounter.ToString, scpt, False)
                            ' The CPT field keeps the payment and detail ids so each printed line
                            ' can be traced back to its payment detail row.
                            If aFormFields.TryGetValue("charge_cpt" & iCounter.ToString, formField) Then
                                formField.PaymentId = iPaymentId
                                formField.PaymentDetailId = intNullToEmpty(dr("detail_id"))
                                aFormFields("charge_cpt" & iCounter.ToString) = formField
                            End If

                            'Diagnostic Pointer
                            bDiagPointerFound = False
                            ' Diagnosis pointers are built only when at least one diagnosis was
                            ' placed on the form. Three sources are tried in order: visit codes
                            ' matched through the appointment, then through the payment date, then
                            ' every mapped letter. Only codes present in aDxMapping add a letter.
                            If iCntFound Then
                                ' The pointer restarts empty for each charge. Letters are appended
                                ' in icd_1 to icd_4 order for each matching row, so icd_1 and
                                ' icd_3 mapped to the first and third letters give those two
                                ' letters in that order. Codes not placed in aDxMapping add
                                ' nothing.
                                sDiagPointer = ""
                                SQL2 = "Select c.icd_1, c.icd_2, c.icd_3, c.icd_4, v.visit_date " & _
                                       "FROM visits v,phys_exam_charges c, patient_payment pp " &
                                       "WHERE pp.payment_id =" & iPaymentId.ToString & " And pp.appointment_id = v.appointment_id And v.visit_id=c.visit_id  and c.cpt_code_id=" & intNullToEmpty(dr("cpt_code_id")).ToString & " And pp.reversed is null "
                                ' First source: the visit charges for this CPT code on the
                                ' payment's appointment, skipping reversed payments.
                                dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                                Do While dr2.Read
                                    If gSystemDebugLevel = 1 Then LogErrorToFile("Diag Pointer select 1, date: " & dtNullToEmpty(dr2("visit_date")).ToString & "......")
                                    ' IsDBNull(0) to IsDBNull(3) test icd_1 to icd_4 by position,
                                    ' so the column order of the select must stay as written.
                                    If dr2.IsDBNull(0) = False Then
                                        If aDxMapping.ContainsKey(intNullToEmpty(dr2("icd_1"))) Then
                                            sDiagPointer &= aDxMapping(intNullToEmpty(dr2("icd_1")))
                                            bDiagPointerFound = True
                                        End If
                                    End If
                                    If dr2.IsDBNull(1) = False Then
                                        If aDxMapping.ContainsKey(intNullToEmpty(dr2("icd_2"))) Then
                                            sDiagPointer &= aDxMapping(intNullToEmpty(dr2("icd_2")))
                                            bDiagPointerFound = True
                                        End If
                                    End If
                                    If dr2.IsDBNull(2) = False Then
                                        If aDxMapping.ContainsKey(intNullToEmpty(dr2("icd_3"))) Then
                                            sDiagPointer &= aDxMapping(intNullToEmpty(dr2("icd_3")))
                                            bDiagPointerFound = True
                                        End If
                                    End If
                                    If dr2.IsDBNull(3) = False Then
                                        If aDxMapping.ContainsKey(intNullToEmpty(dr2("icd_4"))) Then
                                            sDiagPointer &= aDxMapping(intNullToEmpty(dr2("icd_4")))
                                            bDiagPointerFound = True
                                        End If
                                    End If
                                    ' vCurrVisit is reset for each charge row. The signature dates
                                    ' set after the charge loop therefore see only what the last
                                    ' charge row read left here.
                                    vCurrVisit = dtNullToEmpty(dr2("visit_date"))
                                Loop
                                dr2.Close()
                                'use this if no diag pointers
                                If Not bDiagPointerFound Then
                                    ' Second source: matches the visit by payment date and patient
                                    ' instead of by appointment. It runs only when the first
                                    ' source gave no letter.
                                    SQL2 = "Select c.icd_1, c.icd_2, c.icd_3, c.icd_4, v.visit_date " & _
                                           "FROM visits v,phys_exam_charges c,  patient_payment pp " &
                                           "WHERE pp.payment_id =" & iPaymentId.ToString & " And pp.payment_dt = v.visit_date and pp.patient_id=v.patient_id And v.visit_id=c.visit_id  and c.cpt_code_id=" & intNullToEmpty(dr("cpt_code_id")).ToString & " And pp.reversed is null "
                                    dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                                    Do While dr2.Read
                                        If gSystemDebugLevel = 1 Then LogErrorToFile("Diag Pointer select 2, date: " & dtNullToEmpty(dr2("visit_date")).ToString & "......")
                                        If dr2.IsDBNull(0) = False Then
                                            If aDxMapping.ContainsKey(intNullToEmpty(dr2("icd_1"))) Then
                                                sDiagPointer &= aDxMapping(intNullToEmpty(dr2("icd_1")))
                                                bDiagPointerFound = True
                                            End If
                                        End If
                                        If dr2.IsDBNull(1) = False Then
                                            If aDxMapping.ContainsKey(intNullToEmpty(dr2("icd_2"))) Then
                                                sDiagPointer &= aDxMapping(intNullToEmpty(dr2("icd_2")))
                                                bDiagPointerFound = True
                                            End If
                                        End If
                                        If dr2.IsDBNull(2) = False Then
                                            If aDxMapping.ContainsKey(intNullToEmpty(dr2("icd_3"))) Then
                                                sDiagPointer &= aDxMapping(intNullToEmpty(dr2("icd_3")))
                                                bDiagPointerFound = True
                                            End If
                                        End If
                                        If dr2.IsDBNull(3) = False Then
                                            If aDxMapping.ContainsKey(intNullToEmpty(dr2("icd_4"))) Then
                                                sDiagPointer &= aDxMapping(intNullToEmpty(dr2("icd_4")))
                                                bDiagPointerFound = True
                                            End If
                                        End If
                                        vCurrVisit = dtNullToEmpty(dr2("visit_date"))
                                    Loop
                                    dr2.Close()
                                End If
                                'use this as last resort after using above 2 methods
                                If Not bDiagPointerFound Then
                                    sDiagPointer = ""
                                    ' This is the last fallback: mapped letters are appended until
                                    ' the string is exactly four characters long. The date of the
                                    ' payment itself then stands in for the visit date.
                                    For Each vTempBInVal As String In aDxMapping.Values
                                        sDiagPointer &= vTempBInVal
                                        If sDiagPointer.Length = 4 Then Exit For
                                    Next
                                    SQL2 = "Select payment_dt " & _
                                            "FROM  patient_payment pp " & _
                                            "WHERE pp.payment_id =" & iPaymentId.ToString & _
                                        " And pp.patient_id = " & _patientId.ToString & _
                                        " and pp.reversed is null "
                                    dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                                    Do While dr2.Read
                                        vCurrVisit = dtNullToEmpty(dr2("payment_dt"))
                                    Loop
                                    dr2.Close()
                                End If
                                'take out alpha
                                If _WhoCalledMe = CalledFrom.AdminClaimWizard Then
                                    ' The admin claim wizard strips the characters in
                                    ' alphaToRemove from the pointer.
                                    For Each t As Char In alphaToRemove
                                        sDiagPointer = sDiagPointer.Replace(t, "")
                                    Next
                                End If

                                ' Pointers print only when box 24E is "Primary Pointer" or empty.
                                If box_24_e = "Primary Pointer" Or box_24_e = "" Then
                                    SetFormField("dx_pointer" & iCounter.ToString, sDiagPointer.ToUpper, False)
                                End If
                            End If

                            ' amt is per unit, and units come from the payment detail row.
                            CurCptAmount = decNullToZero(dr("amt"))
                            iChargeUnits = intNullToEmpty(dr("units"))
                            ' The line total is per-unit amount times units. Example: 45.00 × 3
                            ' units = 135.00.
                            Dim CurrentTotalAmount As Decimal = CurCptAmount * iChargeUnits

                            ' SplitDecimal fills the whole dollars and the fractional part through
                            ' its last two arguments.
                            SplitDecimal(CurrentTotalAmount, iTotalMultDollars, CurChargeTotalDollars)

                            sTempString = iTotalMultDollars.ToString
                            ' Dollars are right-aligned in six characters, e.g. 135 becomes "
                            ' 135" (three spaces). PadLeft never cuts longer amounts.
                            If sTempString.Length < 6 Then
                                sTempString = sTempString.PadLeft(6, " ")
                                'bug-ticket 2632 ALT+0160  hex StrA1  dec 160
                            End If

                            SetFormField("charge_dollars" & iCounter.ToString, sTempString, False)

                            If CDbl(CurChargeTotalDollars) = 0 Then
                                sTempString = "00"
                            Else
                                ' Substring(2) keeps the digits after the leading "0." of the
                                ' fractional part. A zero fraction prints as "00".
                                sTempString = CurChargeTotalDollars.ToString.Substring(2)
                            End If
                            If sTempString.Length < 2 Then
                                sTempString = sTempString.PadLeft(2, "0")
                            End If
                            SetFormField("charge_cents" & iCounter.ToString, sTempString, False)

                            ' Units are right-aligned in three characters, e.g. 2 becomes "  2".
                            sTempString = iChargeUnits.ToString
                            If sTempString.Length < 3 Then
                                sTempString = sTempString.PadLeft(3, " ")
                            End If
                            SetFormField("charge_units" & iCounter.ToString, sTempString, False)

                            'Always want to make this blank since we are not using it. 
                            SetFormField("epsdt_family_plan" & iCounter.ToString, "", False)

                            'Rendering Provider
                            Dim bFoundRenderProv As Boolean = False
                            ' And binds tighter than Or, so this reads: (box_24_i set and not
                            ' "Blank") Or box_24_j not "Blank". Because an empty box_24_j was
                            ' defaulted to "Provider NPI", this block normally runs unless box 24J
                            ' is set to "Blank".
                            If box_24_i <> "" And box_24_i <> "Blank" Or box_24_j <> "Blank" Then
                                ' Treating providers of the visit on the payment's date. Each row
                                ' overwrites this line's qualifier and provider fields, so the
                                ' last row wins, while the referring fill uses only the first row.
                                SQL2 = "Select p.npi, p.upin, p.license_no, p.commercial_no, p.taxonomy_code, p.industrial_acc_no, p.first_name, p.last_name, p.initial, p.first_name + ' ' + p.last_name referred_name " & _
                                       "FROM visits v,phys_exam_daily_treatments c,  patient_payment pp, providers p " & _
                                       "WHERE pp.payment_id =" & iPaymentId.ToString & " And pp.payment_dt = v.visit_date and pp.patient_id=v.patient_id and pp.case_id=v.case_id And v.visit_id=c.visit_id  and c.treating_provider_id=p.provider_id "
                                dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                                Do While dr2.Read
                                    ' Box 24I picks the qualifier and the id. The office-based
                                    ' choices are written by the office block further down.
                                    If box_24_i = "Provider NPI" Then
                                        SetFormField("charge_qual_id" & iCounter.ToString, "N5", False)
                                        SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("npi")), False)
                                    ElseIf box_24_i = "Provider License" Then
                                        SetFormField("charge_qual_id" & iCounter.ToString, "OB", False)
                                        SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("license_no")), False)
                                    ElseIf box_24_i = "Provider UPIN" Then
                                        SetFormField("charge_qual_id" & iCounter.ToString, "1G", False)
                                        SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("npi")), False)
                                    ElseIf box_24_i = "Provider Commercial Number" Then
                                        SetFormField("charge_qual_id" & iCounter.ToString, "G2", False)
                                        SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("commercial_no")), False)
                                    ElseIf box_24_i = "Provider Taxonomy Code" Then
                                        SetFormField("charge_qual_id" & iCounter.ToString, "PXC", False)
                                        SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("taxonomy_code")), False)
                                    End If
                                    ' Box 24J picks the id printed as the line's NPI, and an empty
                                    ' value falls back to the NPI.
                                    If box_24_j = "Provider NPI" Or box_24_j = "" Then
                                        SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("npi")), False)
                                    ElseIf box_24_j = "Provider License" Then
                                        SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("license_no")), False)
                                    ElseIf box_24_j = "Provider UPIN" Then
                                        SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("upin")), False)
                                    ElseIf box_24_j = "Provider Commercial Number" Then
                                        SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("commercial_no")), False)
                                    ElseIf box_24_j = "Provider Taxonomy Code" Then
                                        SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("taxonomy_code")), False)
                                    End If
                                    ' The charge_prov_ fields carry no line number, so each charge
                                    ' line replaces the previous line's provider name.
                                    SetFormField("is_rend_prov_person", "Y", False)
                                    SetFormField("charge_prov_first", sNullToEmpty(dr2("first_name")), False)
                                    SetFormField("charge_prov_last", StripTitleFromLastName(sNullToEmpty(dr2("last_name"))), False)
                                    SetFormField("charge_prov_mid", GetInitial(sNullToEmpty(dr2("initial"))), False)

                                    ' When the payer uses the rendering provider as referring
                                    ' provider and no referral was found, the first rendering
                                    ' provider row also fills the referring fields.
                                    ' bFoundRenderProv limits this to one row.
                                    If bUseRenderingForReferPhysician And bFoundRenderProv = False Then
                                        If bReferralFound = False Then
                                            SetFormField("refer_provider", sNullToEmpty(dr2("referred_name")), False)
                                            SetFormField("refer_provider_first", sNullToEmpty(dr2("first_name")), False)
                                            SetFormField("refer_provider_last", StripTitleFromLastName(sNullToEmpty(dr2("last_name"))), False)
                                            SetFormField("ref_provider_middle", GetInitial(sNullToEmpty(dr2("initial"))), False)
                                            If bIsMedicare = False Then
                                                If box_17_a = "License No" Then
                                                    SetFormField("refer_provider_ein", sNullToEmpty(dr2("license_no")), False)
                                                    SetFormField("refer_provider_lbl", "0B", False)
                                                ElseIf box_17_a = "Provider UPIN" Then
                                                    SetFormField("refer_provider_ein", sNullToEmpty(dr2("upin")), False)
                                                    SetFormField("refer_provider_lbl", "1G", False)
                                                ElseIf box_17_a = "Provider Commercial Number" Then
                                                    SetFormField("refer_provider_ein", sNullToEmpty(dr2("commercial_no")), False)
                                                    SetFormField("refer_provider_lbl", "G2", False)
                                                ElseIf box_17_a = "Provider Taxonomy Code" Then
                                                    SetFormField("refer_provider_ein", sNullToEmpty(dr2("taxonomy_code")), False)
                                                    SetFormField("refer_provider_lbl", "PXC", False)
                                                ElseIf box_17_a = "Industrial Accident Number" Then
                                                    SetFormField("refer_provider_ein", sNullToEmpty(dr2("industrial_acc_no")), False)
                                                    SetFormField("refer_provider_lbl", "X5", False)
                                                Else
                                                    SetFormField("refer_provider_ein", "", False)
                                                    SetFormField("refer_provider_lbl", "", False)
                                                End If
                                            End If
                                            If box_17_b = "Provider NPI" Or box_17_b = "" Then
                                                SetFormField("refer_provider_npi", sNullToEmpty(dr2("npi")), False)
                                            Else
                                                SetFormField("refer_provider_npi", "", False)
                                            End If
                                        End If
                                    End If
                                    ' Set after the first row so later rows skip the referring
                                    ' fill.
                                    bFoundRenderProv = True
                                Loop
                                dr2.Close()

                                ' The case provider is used when no treating provider was found or
                                ' when the payer always wants the case provider. In that case its
                                ' values replace the treating provider's values.
                                If bFoundRenderProv = False Or always_use_case_provider = "Y" Then

                                    SQL2 = "Select p.npi, p.upin, p.license_no, p.commercial_no, p.taxonomy_code, p.industrial_acc_no, p.first_name, p.last_name, p.initial, p.first_name + ' ' + p.last_name referred_name " & _
                                            "FROM cases c, patient_payment pp, providers p " & _
                                            "WHERE pp.payment_id =" & iPaymentId.ToString & " And pp.case_id = c.case_id and pp.patient_id=c.patient_id And c.provider_id=p.provider_id "

                                    dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                                    Do While dr2.Read
                                        If box_24_i = "Provider NPI" Then
                                            SetFormField("charge_qual_id" & iCounter.ToString, "N5", False)
                                            SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("npi")), False)
                                        ElseIf box_24_i = "Provider License" Then
                                            SetFormField("charge_qual_id" & iCounter.ToString, "OB", False)
                                            SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("license_no")), False)
                                        ElseIf box_24_i = "Provider UPIN" Then
                                            SetFormField("charge_qual_id" & iCounter.ToString, "1G", False)
                                            SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("npi")), False)

                                        ElseIf box_24_i = "Provider Commercial Number" Then
                                            SetFormField("charge_qual_id" & iCounter.ToString, "G2", False)
                                            SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("commercial_no")), False)

                                        ElseIf box_24_i = "Provider Taxonomy Code" Then
                                            SetFormField("charge_qual_id" & iCounter.ToString, "PXC", False)
                                            SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("taxonomy_code")), False)

                                        End If
                                        If box_24_j = "Provider NPI" Or box_24_j = "" Then
                                            SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("npi")), False)
                                        ElseIf box_24_j = "Provider License" Then
                                            SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("license_no")), False)
                                        ElseIf box_24_j = "Provider UPIN" Then
                                            SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("upin")), False)
                                        ElseIf box_24_j = "Provider Commercial Number" Then
                                            SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("commercial_no")), False)
                                        ElseIf box_24_j = "Provider Taxonomy Code" Then
                                            SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("taxonomy_code")), False)
                                        End If
                                        SetFormField("is_rend_prov_person", "Y", False)
                                        SetFormField("charge_prov_first", sNullToEmpty(dr2("first_name")), False)
                                        SetFormField("charge_prov_last", StripTitleFromLastName(sNullToEmpty(dr2("last_name"))), False)
                                        SetFormField("charge_prov_mid", GetInitial(sNullToEmpty(dr2("initial"))), False)
                                        ' bFoundRenderProv is already true here when a treating
                                        ' provider was found, so the case provider fills the
                                        ' referring fields only when none was.
                                        If bUseRenderingForReferPhysician And bFoundRenderProv = False Then
                                            If bReferralFound = False Then
                                                SetFormField("refer_provider", sNullToEmpty(dr2("referred_name")), False)
                                                SetFormField("refer_provider_first", sNullToEmpty(dr2("first_name")), False)
                                                SetFormField("refer_provider_last", StripTitleFromLastName(sNullToEmpty(dr2("last_name"))), False)
                                                SetFormField("ref_provider_middle", GetInitial(sNullToEmpty(dr2("initial"))), False)
                                                If bIsMedicare = False Then
                                                    If box_17_a = "License No" Then
                                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("license_no")), False)
                                                        SetFormField("refer_provider_lbl", "0B", False)
                                                    ElseIf box_17_a = "Provider UPIN" Then
                                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("upin")), False)
                                                        SetFormField("refer_provider_lbl", "1G", False)
                                                    ElseIf box_17_a = "Provider Commercial Number" Then
                                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("commercial_no")), False)
                                                        SetFormField("refer_provider_lbl", "G2", False)
                                                    ElseIf box_17_a = "Provider Taxonomy Code" Then
                                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("taxonomy_code")), False)
                                                        SetFormField("refer_provider_lbl", "PXC", False)
                                                    ElseIf box_17_a = "Industrial Accident Number" Then
                                                        SetFormField("refer_provider_ein", sNullToEmpty(dr2("industrial_acc_no")), False)
                                                        SetFormField("refer_provider_lbl", "X5", False)
                                                    Else
                                                        SetFormField("refer_provider_ein", "", False)
                                                        SetFormField("refer_provider_lbl", "", False)
                                                    End If
                                                End If
                                                If box_17_b = "Provider NPI" Or box_17_b = "" Then
                                                    SetFormField("refer_provider_npi", sNullToEmpty(dr2("npi")), False)
                                                Else
                                                    SetFormField("refer_provider_npi", "", False)
                                                End If
                                            End If
                                        End If
                                        bFoundRenderProv = True
                                    Loop
                                    dr2.Close()
                                End If
                            End If
                            ' And binds tighter than Or: (box_24_i set and not "Blank") Or
                            ' (box_24_j set and not "Blank"). The office of the payment only fills
                            ' the "Practice NPI" and "Location Number" choices.
                            If box_24_i <> "" And box_24_i <> "Blank" Or box_24_j <> "Blank" And box_24_j <> "" Then

                                ' Office of this payment. It can differ from the office of the
                                ' claim's first payment, which the box 32 section uses.
                                SQL2 = "Select o.npi, o.location_no, o.clia_no, o.name FROM patient_payment pp, offices o WHERE pp.payment_id =" & iPaymentId.ToString & " And pp.office_id=o.office_id "
                                dr2 = dbHelper.ExecuteReader(TmpConnection2, CommandType.Text, SQL2)
                                Do While dr2.Read
                                    ' Only the office choices of boxes 24I and 24J are written
                                    ' here. The provider choices were written above.
                                    If box_24_i = "Practice NPI" Then
                                        SetFormField("charge_qual_id" & iCounter.ToString, "N5", False)
                                        SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("npi")), False)
                                    ElseIf box_24_i = "Location Number" Then
                                        SetFormField("charge_qual_id" & iCounter.ToString, "LU", False)
                                        SetFormField("charge_qual" & iCounter.ToString, sNullToEmpty(dr2("location_no")), False)
                                    End If
                                    If box_24_j = "Practice NPI" Then
                                        SetFormField("charge_npi" & iCounter.ToString, sNullToEmpty(dr2("npi")), False)
                                    End If
                                    ' charge_prov_name carries no line number, so it ends up
                                    ' holding the office name of the last charge line.
                                    SetFormField("charge_prov_name", sNullToEmpty(dr2("name")), False)

                                    ' The office name fills the referring provider only when no
                                    ' provider row was applied to this charge.
                                    If bUseRenderingForReferPhysician And bFoundRenderProv = False Then
                                        If bReferralFound = False Then
                                            SetFormField("refer_provider", sNullToEmpty(dr2("name")), False)

                                            If bIsMedicare = False Then
                                                ' Here box 17A offers only license, location and
                                                ' CLIA. Any other choice clears the referring id and
                                                ' qualifier.
                                                If box_17_a = "License No" Then
                                                    SetFormField("refer_provider_ein", sNullToEmpty(dr2("license_no")), False)
                                                    SetFormField("refer_provider_lbl", "0B", False)
                                                ElseIf box_17_a = "Location Number" Then
                                                    SetFormField("refer_provider_ein", sNullToEmpty(dr2("location_no")), False)
                                                    SetFormField("refer_provider_lbl", "LU", False)
                                                ElseIf box_17_a = "CLIA Number" Then
                                                    SetFormField("refer_provider_ein", sNullToEmpty(dr2("clia_no")), False)
                                                    SetFormField("refer_provider_lbl", "X4", False)
                                                Else
                                                    SetFormField("refer_provider_ein", "", False)
                                                    SetFormField("refer_provider_lbl", "", False)
                                                End If
                                            End If
                                            ' Here an empty box 17B also takes the office NPI.
                                            If box_17_b = "Practice NPI" Or box_17_b = "" Then
                                                SetFormField("refer_provider_npi", sNullToEmpty(dr2("npi")), False)
                                            Else
                                                SetFormField("refer_provider_npi", "", False)
                                            End If
                                        End If
                                    End If

                                    bFoundRenderProv = True

                                Loop
                                dr2.Close()
                            End If

                            ' The blank-qualifier setting runs after every provider and office
                            ' lookup, so it empties the qualifier whatever they wrote.
                            If sbox_24i_blank_qualifier = "Y" Then
                                SetFormField("charge_qual_id" & iCounter.ToString, "", True)
                            End If


                            'Total charge for all services
                            ttl_charge_dollars = ttl_charge_dollars + CurCptAmount * iChargeUnits

                            'Total paid
                            ins_payments = ins_payments + decNullToZero(dr("ins_payments"))

                            iCounter += 1
                        End If
                    Loop
                    ' Each payment's detail reader is closed before the next payment's query opens
                    ' on the same connection.
                    dr.Close()

                Next

                'Total Charge

                Dim iTempTChargeDollars As Integer = 0
                ' The stored claim number is parsed back to an integer before it is formatted for
                ' the account field. A non-numeric value throws and lands in the Catch.
                If strClaimNo <> "" Then iTempTChargeDollars = Convert.ToInt32(strClaimNo)

                ' strClaimNo held patient_claim_no as integer text. The formatted account number
                ' now replaces it.
                strClaimNo = FormatClaimNumberByLevel(_patientId, iTempTChargeDollars, 2, sInsuranceLevel)

                SetFormField("patient_acct_num", strClaimNo, False)

                ' Both parts are reset before the claim total is split.
                CurChargeTotalDollars = 0
                iTotalMultDollars = 0
                ' The total is right-aligned in seven characters. Example: 135.00 + 40.00 = 175.00
                ' gives "    175" and cents "00".
                SplitDecimal(ttl_charge_dollars, iTotalMultDollars, CurChargeTotalDollars)

                sTempString = iTotalMultDollars.ToString
                If sTempString.Length < 7 Then
                    sTempString = sTempString.PadLeft(7, " ")
                End If
                SetFormField("ttl_charge_dollars", sTempString, False)

                If CurChargeTotalDollars = 0 Then
                    sTempString = "00"
                Else
                    sTempString = CurChargeTotalDollars.ToString.Substring(2)
                End If
                If sTempString.Length < 2 Then
                    sTempString = sTempString.PadLeft(2, "0")
                End If
                SetFormField("ttl_charge_cents", sTempString, False)

                'Payments
                CurChargeTotalDollars = 0
                iTotalMultDollars = 0
                ' Box 29 settings: "Always Zero" prints 0 and "Insurance Payments" prints the
                ' summed insurance payments. Any other value also leaves 0, and "Blank" writes
                ' empty fields.
                If box_29 = "Always Zero" Then
                    iCurPayAmount = 0
                ElseIf box_29 = "Insurance Payments" Then
                    iCurPayAmount = ins_payments
                End If
                ' SplitDecimal runs even for "Blank", but only a non-blank setting writes the
                ' parts.
                SplitDecimal(iCurPayAmount, iTotalMultDollars, CurChargeTotalDollars)

                'Total paid dollars                     
                sTempString = iTotalMultDollars.ToString
                If box_29 = "Blank" Then
                    SetFormField("amt_paid_dollars", "", False)
                Else
                    SetFormField("amt_paid_dollars", sTempString, False)
                End If
                'Total paid cents

                If CurChargeTotalDollars = 0 Then
                    sTempString = "00"
                Else
                    sTempString = CurChargeTotalDollars.ToString.Substring(2)
                End If
                If sTempString.Length < 2 Then sTempString = sTempString.PadLeft(2, "0")

                If box_29 = "Blank" Then
                    SetFormField("amt_paid_cents", "", False)
                Else
                    SetFormField("amt_paid_cents", sTempString, False)
                End If

                'Office Bldg Info
                Dim office_name As String = ""
                ' Office, main practice and provider values are kept in locals after their queries
                ' so the override settings at the end can reuse them.
                Dim office_address1 As String = ""
                Dim office_address2 As String = ""
                Dim office_city As String = ""
                Dim office_state As String = ""
                Dim office_zip As String = ""
                Dim office_city_st As String = ""
                Dim office_phone As String = ""
                Dim office_npi As String = ""
                Dim office_tax_id As String = ""
                Dim main_practice_name As String = ""
                Dim main_practice_address As String = ""
                Dim main_practice_address2 As String = ""
                Dim main_practice_city As String = ""
                Dim main_practice_state As String = ""
                Dim main_practice_zip As String = ""
                Dim main_practice_city_St As String = ""
                Dim main_practice_phone As String = ""
                Dim main_practice_npi As String = ""
                Dim main_practice_tax_id As String = ""

                ' Several sections write to the same billing and tax fields: office, then main
                ' practice, then provider, then override settings. A later write replaces an
                ' earlier one for the same field. Which block fills the provider fields is decided
                ' by box_33, box_33_a, box_33_b and box_25. Moving these sections changes which
                ' source wins.
                SQL = "select o.name officeName, o.address1, o.address2, o.city, o.state, o.zip, o.phone1, o.npi, o.tax_id, o.location_no, o.clia_no, o.main_practice " & _
                    "from offices o " & _
                    "where o.office_id=" & _officeId.ToString
                ' The office is the one from the claim's first payment.
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                Do While dr.Read
                    office_npi = sNullToEmpty(dr("npi"))
                    ' Dashes are removed from tax ids, so "12-3456789" becomes "123456789".
                    office_tax_id = sNullToEmpty(dr("tax_id")).Replace("-", "")
                    office_name = sNullToEmpty(dr("officeName"))
                    office_address1 = sNullToEmpty(dr("address1"))
                    If office_address1 <> "" Then
                        office_address1 = office_address1.Replace("#", "")
                        office_address1 = office_address1.Replace(".", "")
                        office_address1 = office_address1.Replace(",", "")
                    End If
                    office_address2 = sNullToEmpty(dr("address2"))
                    If office_address2 <> "" Then
                        office_address2 = office_address2.Replace("#", "")
                        office_address2 = office_address2.Replace(".", "")
                        office_address2 = office_address2.Replace(",", "")
                    End If
                    office_city = sNullToEmpty(dr("city"))
                    office_state = sNullToEmpty(dr("state"))
                    office_zip = sNullToEmpty(dr("zip"))

                    office_city_st = sNullToEmpty(dr("city")) & ", " & sNullToEmpty(dr("state")) & " " & sNullToEmpty(dr("zip"))
                    office_phone = sNullToEmpty(dr("phone1"))
                    If office_phone <> "" Then
                        office_phone = office_phone.Replace("(", "")
                        office_phone = office_phone.Replace(")", "")
                        office_phone = office_phone.Replace("-", "")
                        office_phone = office_phone.Trim()
                    End If
                    ' A "Blank" box 32 setting leaves the office name and address off, but the
                    ' phone is always written.
                    If box_32 <> "Blank" Then
                        SetFormField("office_name", office_name, False)
                        SetFormField("office_address", office_address1, False)
                        SetFormField("office_address2", office_address2, False)
                        SetFormField("office_city", office_city, False)
                        SetFormField("office_state", office_state, False)
                        SetFormField("office_zip", office_zip, False)
                        SetFormField("office_city_st", office_city_st, False)
                    End If
                    SetFormField("office_phone", office_phone, False)
                    ' Office NPI is written when box 32A is "Office NPI" or empty.
                    If box_32_a = "Office NPI" Or box_32_a = "" Then
                        SetFormField("office_npi", sNullToEmpty(dr("npi")), False)
                    ElseIf box_32_a = "Blank" Then
                        SetFormField("office_npi", "", False)
                    End If
                    ' Box 32B office choices are written here. The practice and provider choices
                    ' are written by the sections that follow.
                    If box_32_b = "Office Location Number" Then
                        SetFormField("office_id_qual", "LU", False)
                        SetFormField("office_other_id", sNullToEmpty(dr("location_no")), False)
                    ElseIf box_32_b = "Office CLIA Number" Then
                        SetFormField("office_id_qual", "X4", False)
                        SetFormField("office_other_id", sNullToEmpty(dr("clia_no")), False)
                    End If
                    If bCliaRequired Then
                        SetFormField("office_clia", sNullToEmpty(dr("clia_no")), False)
                    End If
                    ' These run after the charge loop, so an office NPI choice for box 17 replaces
                    ' any referring id set earlier.
                    If box_17_a = "Office NPI" Then
                        SetFormField("refer_provider_ein", sNullToEmpty(dr("npi")), False)
                        SetFormField("refer_provider_lbl", "N5", False)
                    End If
                    If box_17_b = "Office NPI" Then
                        SetFormField("refer_provider_npi", sNullToEmpty(dr("npi")), False)
                    End If
                    ' The practice and provider sections can also write tax_id_number for their
                    ' own box 25 choices.
                    If box_25 = "Office Tax ID" Then
                        SetFormField("tax_id_number", office_tax_id, False)
                        SetFormField("tax_ein", "X", False)
                    End If
                    ' "Provider Name & Office Info" writes only the phone and address here. The
                    ' provider section writes the name.
                    If box_33 = "Office Info" Then
                        SetFormField("provider_name", office_name, False)
                        SetFormField("provider_phone", office_phone, False)
                        SetFormField("provider_address", office_address1, False)
                        SetFormField("provider_address2", office_address2, False)
                        SetFormField("provider_city", office_city, False)
                        SetFormField("provider_state", office_state, False)
                        SetFormField("provider_zip", office_zip, False)
                        SetFormField("prov_city_st", office_city_st, False)
                    ElseIf box_33 = "Provider Name & Office Info" Then
                        SetFormField("provider_phone", office_phone, False)
                        SetFormField("provider_address", office_address1, False)
                        SetFormField("provider_address2", office_address2, False)
                        SetFormField("provider_city", office_city, False)
                        SetFormField("provider_state", office_state, False)
                        SetFormField("provider_zip", office_zip, False)
                        SetFormField("prov_city_st", office_city_st, False)
                    End If
                    'SC 1/12/2010 Ticket #2494
                    If box_33_a = "Office NPI" Then
                        ' A practice or provider NPI written later replaces this one.
                        If Not sNullToEmpty(dr("npi")) = "" Then SetFormField("provider_npi", sNullToEmpty(dr("npi")), False)
                    ElseIf box_33_a = "Blank" Then
                        SetFormField("provider_npi", "", False)
                    End If
                    If box_33_b = "Office Location Number" Then
                        SetFormField("provider_id_qual", "LU", False)
                        SetFormField("provider_other_id", sNullToEmpty(dr("location_no")), False)
                    ElseIf box_33_b = "Office CLIA Number" Then
                        SetFormField("provider_id_qual", "X4", False)
                        SetFormField("provider_other_id", sNullToEmpty(dr("clia_no")), False)
                    End If
                Loop
                dr.Close()

                'Get main practice info if necessary
                SQL = "select o.name officeName, o.address1, o.address2, o.city, o.state, o.zip, o.phone1, o.npi, o.tax_id, o.location_no, o.clia_no " & _
                    "from offices o " & _
                    "where o.main_practice='Y'"
                ' Every office marked main_practice "Y" is read. With several, the last one read
                ' supplies all practice values.
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                Do While dr.Read
                    main_practice_npi = sNullToEmpty(dr("npi"))
                    main_practice_tax_id = sNullToEmpty(dr("tax_id")).Replace("-", "")
                    ' A Practice NPI choice for box 32A replaces the office NPI written above.
                    If box_32_a = "Practice NPI" Then
                        SetFormField("office_npi", sNullToEmpty(dr("npi")), False)
                    End If
                    If box_32_b = "Practice Location Number" Then
                        SetFormField("office_id_qual", "LU", False)
                        SetFormField("office_other_id", sNullToEmpty(dr("location_no")), False)
                    ElseIf box_32_b = "Practice CLIA Number" Then
                        SetFormField("office_id_qual", "X4", False)
                        SetFormField("office_other_id", sNullToEmpty(dr("clia_no")), False)
                    End If
                    main_practice_name = sNullToEmpty(dr("officeName"))
                    main_practice_address = sNullToEmpty(dr("address1"))
                    If main_practice_address <> "" Then
                        main_practice_address = main_practice_address.Replace("#", "")
                        main_practice_address = main_practice_address.Replace(".", "")
                        main_practice_address = main_practice_address.Replace(",", "")
                    End If
                    main_practice_address2 = sNullToEmpty(dr("address2"))
                    If main_practice_address2 <> "" Then
                        main_practice_address2 = main_practice_address2.Replace("#", "")
                        main_practice_address2 = main_practice_address2.Replace(".", "")
                        main_practice_address2 = main_practice_address2.Replace(",", "")
                    End If
                    main_practice_city = sNullToEmpty(dr("city"))
                    main_practice_state = sNullToEmpty(dr("state"))
                    main_practice_zip = sNullToEmpty(dr("zip"))
                    main_practice_city_St = sNullToEmpty(dr("city")) & ", " & sNullToEmpty(dr("state")) & " " & sNullToEmpty(dr("zip"))
                    main_practice_phone = sNullToEmpty(dr("phone1"))
                    If main_practice_phone <> "" Then
                        main_practice_phone = main_practice_phone.Replace("(", "")
                        main_practice_phone = main_practice_phone.Replace(")", "")
                        main_practice_phone = main_practice_phone.Replace("-", "")
                        main_practice_phone = main_practice_phone.Trim()
                    End If
                    ' "Provider Name & Practice Info" also writes only the phone and address here.
                    ' The name comes from the provider section.
                    If box_33 = "Practice Info" Then
                        SetFormField("provider_name", main_practice_name, False)
                        SetFormField("provider_phone", main_practice_phone, False)
                        SetFormField("provider_address", main_practice_address, False)
                        SetFormField("provider_address2", main_practice_address2, False)
                        SetFormField("provider_city", main_practice_city, False)
                        SetFormField("provider_state", main_practice_state, False)
                        SetFormField("provider_zip", main_practice_zip, False)
                        SetFormField("prov_city_st", main_practice_city_St, False)
                    ElseIf box_33 = "Provider Name & Practice Info" Then
                        SetFormField("provider_phone", main_practice_phone, False)
                        SetFormField("provider_address", main_practice_address, False)
                        SetFormField("provider_address2", main_practice_address2, False)
                        SetFormField("provider_city", main_practice_city, False)
                        SetFormField("provider_state", main_practice_state, False)
                        SetFormField("provider_zip", main_practice_zip, False)
                        SetFormField("prov_city_st", main_practice_city_St, False)
                    End If
                    ' An empty box 33A falls back to the practice NPI. An empty practice NPI
                    ' leaves any office NPI already written.
                    If box_33_a = "Practice NPI" Or box_33_a = "" Then
                        If Not sNullToEmpty(dr("npi")) = "" Then SetFormField("provider_npi", sNullToEmpty(dr("npi")), False)
                    ElseIf box_33_a = "Blank" Then
                        SetFormField("provider_npi", "", False)
                    End If
                    If box_33_b = "Practice Location Number" Then
                        SetFormField("provider_id_qual", "LU", False)
                        SetFormField("provider_other_id", sNullToEmpty(dr("location_no")), False)
                    ElseIf box_33_b = "Practice CLIA Number" Then
                        SetFormField("provider_id_qual", "X4", False)
                        SetFormField("provider_other_id", sNullToEmpty(dr("clia_no")), False)
                    End If

                    If box_17_a = "Practice NPI" Then
                        SetFormField("refer_provider_ein", sNullToEmpty(dr("npi")), False)
                        SetFormField("refer_provider_lbl", "N5", False)
                    End If
                    If box_17_b = "Practice NPI" Then
                        SetFormField("refer_provider_npi", sNullToEmpty(dr("npi")), False)
                    End If
                    ' box_25 was defaulted to "Practice Tax ID" when empty. The empty branch
                    ' applies only when no case row was read.
                    If box_25 = "Practice Tax ID" Or box_25 = "" Then
                        SetFormField("tax_id_number", main_practice_tax_id, False)
                        SetFormField("tax_ein", "X", False)
                    End If

                    'other stuff for field 25
                    SetFormField("practice_npi", sNullToEmpty(dr("npi")), False)
                    ' Practice fields are written from every main practice row, whatever the box
                    ' settings are.
                    SetFormField("practice_name", main_practice_name, False)
                    SetFormField("practice_phone", main_practice_phone, False)
                    SetFormField("practice_address", main_practice_address, False)
                    SetFormField("practice_address2", main_practice_address2, False)
                    SetFormField("practice_city", main_practice_city, False)
                    SetFormField("practice_state", main_practice_state, False)
                    SetFormField("practice_zip", main_practice_zip, False)
                Loop
                dr.Close()

                'Provider Info
                Dim sprovider_npi As String = ""
                ' Provider values are kept for the override settings at the end. They stay "" when
                ' no provider is found.
                Dim sprovider_ein As String = ""
                Dim sprovider_tax_id As String = ""
                Dim sprovider_phone As String = ""
                Dim sprovider_name As String = ""
                Dim sprovider_first As String = ""
                Dim sprovider_last As String = ""
                Dim sprovider_middle As String = ""
                Dim sprovider_address1 As String = ""
                Dim sprovider_address2 As String = ""
                Dim sprovider_city As String = ""
                Dim sprovider_state As String = ""
                Dim sprovider_zip As String = ""
                Dim sprovider_city_State As String = ""

                ' Unless the payer always uses the case provider, the treating provider on the
                ' first payment's visit date replaces the case provider. With several treating
                ' rows the last one read wins.
                If always_use_case_provider <> "Y" Then
                    'get providers for the visit dates for the charges
                    SQL = "Select p.provider_id " & _
                       "FROM visits v,phys_exam_daily_treatments c,  patient_payment pp, providers p " & _
                       "WHERE pp.payment_id =" & _paymentId.ToString & " And pp.payment_dt = v.visit_date and pp.patient_id=v.patient_id and pp.case_id=v.case_id And v.visit_id=c.visit_id  and c.treating_provider_id=p.provider_id "
                    dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                    Do While dr.Read
                        _providerId = intNullToEmpty(dr("provider_id"))
                    Loop
                    dr.Close()
                End If

                If gSystemDebugLevel = 1 Then LogErrorToFile("provider id: " & _providerId.ToString & "......")

                ' With no provider id, every provider field, the physician signature and
                ' provider_id are left unset. The override lookup below then finds nothing.
                If _providerId > 0 Then
                    ' Reads the provider chosen above: the case provider, or the treating provider
                    ' of the first payment's visit date.
                    SQL = "select first_name + ' ' + last_name provider_name, phone1, tax_ein_no, npi, first_name, last_name, initial, license_no, upin, ssn, taxonomy_code, commercial_no, industrial_acc_no, address1, address2, city, state, zip, use_default_provider_address from providers where provider_id=" & _providerId.ToString
                    dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                    Do While dr.Read
                        If gSystemDebugLevel = 1 Then LogErrorToFile("top provider loop info id: " & _providerId.ToString & "......")

                        sprovider_npi = sNullToEmpty(dr("npi"))
                        sprovider_ein = sNullToEmpty(dr("tax_ein_no")).Replace("-", "")
                        ' The ssn column becomes the SSN tax id and tax_ein_no becomes the EIN,
                        ' both with dashes removed.
                        sprovider_tax_id = sNullToEmpty(dr("ssn")).Replace("-", "")
                        sprovider_phone = sNullToEmpty(dr("phone1"))
                        sprovider_first = sNullToEmpty(dr("first_name"))
                        sprovider_last = StripTitleFromLastName(sNullToEmpty(dr("last_name")))
                        sprovider_middle = GetInitial(sNullToEmpty(dr("initial")))
                        ' sprovider_name uses the "Last, First, M" form, with
                        ' StripTitleFromLastName applied to the last name.
                        sprovider_name = StripTitleFromLastName(sNullToEmpty(dr("last_name"))) & ", " & sNullToEmpty(dr("first_name")) & IIf(sNullToEmpty(dr("initial")) <> "", ", " & GetInitial(sNullToEmpty(dr("initial"))), "")
                        sprovider_address1 = sNullToEmpty(dr("address1"))
                        If sprovider_address1 <> "" Then
                            sprovider_address1 = sprovider_address1.Replace("#", "")
                            sprovider_address1 = sprovider_address1.Replace(".", "")
                            sprovider_address1 = sprovider_address1.Replace(",", "")
                        End If
                        sprovider_address2 = sNullToEmpty(dr("address2"))
                        If sprovider_address2 <> "" Then
                            sprovider_address2 = sprovider_address2.Replace("#", "")
                            sprovider_address2 = sprovider_address2.Replace(".", "")
                            sprovider_address2 = sprovider_address2.Replace(",", "")
                        End If
                        sprovider_city = sNullToEmpty(dr("city"))
                        sprovider_state = sNullToEmpty(dr("state"))
                        sprovider_zip = sNullToEmpty(dr("zip"))
                        sprovider_city_State = sNullToEmpty(dr("city")) & ", " & sNullToEmpty(dr("state")) & " " & sNullToEmpty(dr("zip"))
                        If sprovider_phone <> "" Then
                            sprovider_phone = sprovider_phone.Replace("(", "")
                            sprovider_phone = sprovider_phone.Replace(")", "")
                            sprovider_phone = sprovider_phone.Replace("-", "")
                            sprovider_phone = sprovider_phone.Trim()
                        End If
                        ' Provider SSN or tax id for box 25. This runs after the office and
                        ' practice sections, so it replaces their tax id.
                        If box_25 = "Provider SSN" Then
                            SetFormField("tax_id_number", sprovider_tax_id, False)
                            SetFormField("tax_ssn", "X", False)
                        ElseIf box_25 = "Provider Tax ID" Then
                            SetFormField("tax_id_number", sprovider_ein, False)
                            SetFormField("tax_ein", "X", False)
                        End If
                        ' Signature name formats: "First M Last" when first-name-first is set.
                        ' Otherwise "Last, First, M", with the title stripped from the last name
                        ' only when billing settings ask for it.
                        If sdo_not_show_phys_name = "Y" Then
                            SetFormField("physician_sig", "", True)
                        Else
                            If bPhysSigFirstNameFirst = True Then

                                ' First-name-first order gives "First M Last" and uses the last
                                ' name as stored.
                                SetFormField("physician_sig", sNullToEmpty(dr("first_name")) & IIf(sNullToEmpty(dr("initial")) <> "", " " & GetInitial(sNullToEmpty(dr("initial"))), "") & " " & sNullToEmpty(dr("last_name")), False)

                            Else
                                If RemoveAllAfterCommaLastName = "Y" Then

                                    SetFormField("physician_sig", StripTitleFromLastName(sNullToEmpty(dr("last_name"))) & ", " & sNullToEmpty(dr("first_name")) & IIf(sNullToEmpty(dr("initial")) <> "", ", " & GetInitial(sNullToEmpty(dr("initial"))), ""), False)
                                Else
                                    SetFormField("physician_sig", sNullToEmpty(dr("last_name")) & ", " & sNullToEmpty(dr("first_name")) & IIf(sNullToEmpty(dr("initial")) <> "", ", " & GetInitial(sNullToEmpty(dr("initial"))), ""), False)
                                End If
                            End If
                        End If
                        SetFormField("physician_first", sNullToEmpty(dr("first_name")), False)
                        SetFormField("physician_last", StripTitleFromLastName(sNullToEmpty(dr("last_name"))), False)
                        SetFormField("physician_middle", GetInitial(sNullToEmpty(dr("initial"))), False)

                        ' The license number prints only when box 31 is set to "Include Provider
                        ' License".
                        If box_31 = "Include Provider License" Then
                            SetFormField("physician_license_no", sNullToEmpty(dr("license_no")), False)
                        End If

                        '  rev 2010.07.23 SC
                        If gUseVisitDtForSigOnCMS1500 Then
                            ' The first global flag that is set picks the patient signature date:
                            ' the visit date here, then the claim create date, then the
                            ' signature-on-file date. A date still at year 0001 writes nothing.
                            If Not vCurrVisit.ToString("yyyy") = "0001" Then
                                SetFormField("patient_sig", "Signature on file", False)
                                SetFormField("patient_sig_on_file", "Y", False)
                                SetFormField("patient_sig_date", vCurrVisit.ToString("MM/dd/yyyy"), False)
                            End If
                        ElseIf gUseClaimDateForSigOnCMS1500 Then
                            If Not dtCreateDt.ToString("yyyy") = "0001" Then
                                SetFormField("patient_sig", "Signature on file", False)
                                SetFormField("patient_sig_on_file", "Y", False)
                                SetFormField("patient_sig_date", dtCreateDt.ToString("MM/dd/yyyy"), False)
                            End If
                        ElseIf gUseSigOnFileDtForSigOnCMS1500 Then
                            If Not sign_dt.ToString("yyyy") = "0001" Then
                                SetFormField("patient_sig", "Signature on file", False)
                                SetFormField("patient_sig_on_file", "Y", False)
                                SetFormField("patient_sig_date", sign_dt.ToString("MM/dd/yyyy"), False)
                                If sbox_12_two_digit_year = "Y" And _WhoCalledMe = CalledFrom.AdminClaimWizard Then SetFormField("patient_sig_date", sign_dt.ToString("MM/dd/yy"), False)
                            End If
                        End If
                        ' When no physician-date flag is set, this falls back to the visit date,
                        ' the same as the first branch.
                        If gUseVisitDtForPhysSignDate Then
                            If gSystemDebugLevel = 1 Then LogErrorToFile("set 1 physician_sig_dt: " & vCurrVisit.ToString("MM/dd/yyyy") & "......")
                            If Not vCurrVisit.ToString("yyyy") = "0001" Then SetFormField("physician_sig_dt", vCurrVisit.ToString("MM/dd/yyyy"), False)
                        ElseIf gUseClaimDateForPhysSignDate Then
                            If gSystemDebugLevel = 1 Then LogErrorToFile("set 2 physician_sig_dt: " & dtCreateDt.ToString("MM/dd/yyyy") & "......")

                            If Not dtCreateDt.ToString("yyyy") = "0001" Then SetFormField("physician_sig_dt", dtCreateDt.ToString("MM/dd/yyyy"), False)
                        ElseIf gUseSigOnFileDtForPhysSignDate Then
                            If gSystemDebugLevel = 1 Then LogErrorToFile("set 3 physician_sig_dt: " & sign_dt.ToString("MM/dd/yyyy") & "......")
                            If Not sign_dt.ToString("yyyy") = "0001" Then SetFormField("physician_sig_dt", sign_dt.ToString("MM/dd/yyyy"), False)
                        Else
                            If gSystemDebugLevel = 1 Then LogErrorToFile("set 4 physician_sig_dt: " & vCurrVisit.ToString("MM/dd/yyyy") & "......")
                            If Not vCurrVisit.ToString("yyyy") = "0001" Then SetFormField("physician_sig_dt", vCurrVisit.ToString("MM/dd/yyyy"), False)
                        End If

                        ' A Provider NPI choice for box 32A is written after the office and
                        ' practice choices.
                        If box_32_a = "Provider NPI" Then
                            SetFormField("office_npi", sNullToEmpty(dr("npi")), False)
                        ElseIf box_32_a = "Blank" Then
                            SetFormField("office_npi", "", False)
                        End If
                        ' Provider ids for box 32B. "Blank" empties both fields.
                        If box_32_b = "License No" Then
                            SetFormField("office_id_qual", "OB", False)
                            SetFormField("office_other_id", sNullToEmpty(dr("license_no")), False)
                        ElseIf box_32_b = "Provider UPIN" Then
                            SetFormField("office_id_qual", "1G", False)
                            SetFormField("office_other_id", sNullToEmpty(dr("upin")), False)
                        ElseIf box_32_b = "Provider Commercial Number" Then
                            SetFormField("office_id_qual", "G2", False)
                            SetFormField("office_other_id", sNullToEmpty(dr("commercial_no")), False)
                        ElseIf box_32_b = "Blank" Then
                            SetFormField("office_id_qual", "", False)
                            SetFormField("office_other_id", "", False)
                        End If
                        ' "Provider Info" marks the biller as a person and writes the provider's
                        ' own name, phone and address.
                        If box_33 = "Provider Info" Then
                            SetFormField("is_billing_person", "Y", False)
                            SetFormField("provider_name", sNullToEmpty(dr("last_name")) & ", " & sNullToEmpty(dr("first_name")) & IIf(sNullToEmpty(dr("initial")) <> "", ", " & GetInitial(sNullToEmpty(dr("initial"))), ""), False)
                            SetFormField("provider_first_name", sNullToEmpty(dr("first_name")), False)
                            SetFormField("provider_last_name", StripTitleFromLastName(sNullToEmpty(dr("last_name"))), False)
                            SetFormField("provider_middle_name", GetInitial(sNullToEmpty(dr("initial"))), False)
                            SetFormField("provider_phone", sprovider_phone, False)
                            SetFormField("provider_address", sprovider_address1, False)
                            SetFormField("provider_address2", sprovider_address2, False)
                            SetFormField("provider_city", sNullToEmpty(dr("city")), False)
                            SetFormField("provider_state", sNullToEmpty(dr("state")), False)
                            SetFormField("provider_zip", sNullToEmpty(dr("zip")), False)
                            SetFormField("prov_city_st", sNullToEmpty(dr("city")) & ", " & sNullToEmpty(dr("state")) & " " & sNullToEmpty(dr("zip")), False)
                        ElseIf box_33 = "Provider Name & Office Info" Or box_33 = "Provider Name & Practice Info" Then
                            ' The two combined settings add the provider's name to the office or
                            ' practice address written earlier.
                            SetFormField("is_billing_person", "Y", False)
                            SetFormField("provider_name", sNullToEmpty(dr("last_name")) & ", " & sNullToEmpty(dr("first_name")) & IIf(sNullToEmpty(dr("initial")) <> "", ", " & GetInitial(sNullToEmpty(dr("initial"))), ""), False)
                            SetFormField("provider_first_name", sNullToEmpty(dr("first_name")), False)
                            SetFormField("provider_last_name", StripTitleFromLastName(sNullToEmpty(dr("last_name"))), False)
                            SetFormField("provider_middle_name", GetInitial(sNullToEmpty(dr("initial"))), False)
                        End If

                        ' A provider set to use its own address replaces the address chosen by
                        ' box_33, including office or practice addresses.
                        If sNullToEmpty(dr("use_default_provider_address")) = "Y" Then
                            SetFormField("provider_address", sprovider_address1, False)
                            SetFormField("provider_address2", sprovider_address2, False)
                            SetFormField("provider_city", sNullToEmpty(dr("city")), False)
                            SetFormField("provider_state", sNullToEmpty(dr("state")), False)
                            SetFormField("provider_zip", sNullToEmpty(dr("zip")), False)
                            SetFormField("prov_city_st", sNullToEmpty(dr("city")) & ", " & sNullToEmpty(dr("state")) & " " & sNullToEmpty(dr("zip")), False)
                        End If
                        ' NPI and other ids are written only when the provider has a value, so an
                        ' office or practice value written earlier stays otherwise.
                        If box_33_a = "Provider NPI" Then
                            If Not sNullToEmpty(dr("npi")) = "" Then SetFormField("provider_npi", sNullToEmpty(dr("npi")), False)
                        ElseIf box_33_a = "Provider UPIN" Then
                            If Not sNullToEmpty(dr("upin")) = "" Then SetFormField("provider_npi", sNullToEmpty(dr("upin")), False)
                        ElseIf box_33_a = "Blank" Then
                            SetFormField("provider_npi", "", False)
                        End If
                        If box_33_b = "License No" Then
                            If Not sNullToEmpty(dr("license_no")) = "" Then
                                SetFormField("provider_id_qual", "OB", False)
                                SetFormField("provider_other_id", sNullToEmpty(dr("license_no")), False)
                            End If
                        ElseIf box_33_b = "Provider UPIN" Then
                            If Not sNullToEmpty(dr("upin")) = "" Then
                                SetFormField("provider_id_qual", "1G", False)
                                SetFormField("provider_other_id", sNullToEmpty(dr("upin")), False)
                            End If
                        ElseIf box_33_b = "Provider Commercial Number" Then
                            If Not sNullToEmpty(dr("commercial_no")) = "" Then
                                SetFormField("provider_id_qual", "G2", False)
                                SetFormField("provider_other_id", sNullToEmpty(dr("commercial_no")), False)
                            End If
                        ElseIf box_33_b = "Provider Taxonomy" Then
                            If Not sNullToEmpty(dr("taxonomy_code")) = "" Then
                                SetFormField("provider_id_qual", "PXC", False)
                                SetFormField("provider_other_id", sNullToEmpty(dr("taxonomy_code")), False)
                            End If
                        ElseIf box_33_b = "Blank" Then
                            SetFormField("provider_id_qual", "", False)
                            SetFormField("provider_other_id", "", False)
                        End If
                        ' The taxonomy is written for every provider read, whatever box 33B chose.
                        SetFormField("provider_taxonomy", sNullToEmpty(dr("taxonomy_code")), False) ' reg discussed 2010.06.15
                    Loop
                    dr.Close()

                    ' provider_id is written only when a provider was found.
                    SetFormField("provider_id", _providerId.ToString, False)

                End If


                ' The insurer name and address come from the last case row read for this claim's
                ' level.
                SetFormField("insurance_name", insurance_name, False)
                ' The same insurer name goes to both insurance_name and insurance_name2.
                SetFormField("insurance_name2", insurance_name, False)
                SetFormField("insurance_address1", insurance_address1, False)
                SetFormField("insurance_address2", insurance_address2, False)
                SetFormField("insurance_city", insurance_city, False)
                SetFormField("insurance_state", insurance_state, False)
                SetFormField("insurance_zip", insurance_zip, False)
                SetFormField("insurance_city_st", insurance_city_st, False)

                ' sts1 is the bill-with choice and sts2 the tax id choice of the override row.
                Dim sts1 As String = ""
                Dim sts2 As String = ""
                'first are going to check the provider_override_settings
                '       based on insurance and use that info if found

                SQL = "select a.bill_with, a.tax_id from provider_override_settings a where a.provider_id=" & _providerId.ToString & " and a.insurance_id='" & iCaseInsuranceId.ToString & "'"
                dr = dbHelper.ExecuteReader(TmpConnection1, CommandType.Text, SQL)
                Do While dr.Read
                    ' With several override rows, each one applies in turn, so the last row's
                    ' choices stand.
                    sts1 = sNullToEmpty(dr("bill_with"))
                    sts2 = sNullToEmpty(dr("tax_id"))
                    Select Case sts1
                        ' Only "Provider NPI" marks the biller as a person. The practice and
                        ' office choices leave is_billing_person as it was.
                        Case "Provider NPI"
                            SetFormField("is_billing_person", "Y", False)
                            SetFormField("provider_npi", sprovider_npi, False)
                            SetFormField("provider_name", sprovider_name, False)
                            SetFormField("provider_first_name", sprovider_first, False)
                            SetFormField("provider_last_name", sprovider_last, False)
                            SetFormField("provider_middle_name", sprovider_middle, False)
                            SetFormField("provider_phone", sprovider_phone, False)
                            SetFormField("provider_address", sprovider_address1, False)
                            SetFormField("provider_address2", sprovider_address2, False)
                            SetFormField("provider_city", sprovider_city, False)
                            SetFormField("provider_state", sprovider_state, False)
                            SetFormField("provider_zip", sprovider_zip, False)
                            SetFormField("prov_city_st", sprovider_city_State, False)
                        Case "Practice NPI"
                            SetFormField("provider_npi", main_practice_npi, False)
                            SetFormField("provider_name", main_practice_name, False)
                            SetFormField("provider_phone", main_practice_phone, False)
                            SetFormField("provider_address", main_practice_address, False)
                            SetFormField("provider_address2", main_practice_address2, False)
                            SetFormField("provider_city", main_practice_city, False)
                            SetFormField("provider_state", main_practice_state, False)
                            SetFormField("provider_zip", main_practice_zip, False)
                            SetFormField("prov_city_st", main_practice_city_St, False)
                        Case "Office NPI"
                            SetFormField("provider_npi", office_npi, False)
                            SetFormField("provider_name", office_name, False)
                            SetFormField("provider_phone", office_phone, False)
                            SetFormField("provider_address", office_address1, False)
                            SetFormField("provider_address2", office_address2, False)
                            SetFormField("provider_city", office_city, False)
                            SetFormField("provider_state", office_state, False)
                            SetFormField("provider_zip", office_zip, False)
                            SetFormField("prov_city_st", office_city_st, False)
                    End Select
                    ' A tax id override also resets the other checkbox, so "Provider SSN" checks
                    ' tax_ssn and empties tax_ein.
                    Select Case sts2
                        Case "Provider Tax ID"
                            ' Only override settings pass True for tax_id_number, and tax_ein and
                            ' tax_ssn are set together so only one box is checked.
                            SetFormField("tax_id_number", sprovider_ein, True)
                            SetFormField("tax_ein", "X", False)
                            SetFormField("tax_ssn", "", True)
                        Case "Provider SSN"
                            SetFormField("tax_id_number", sprovider_tax_id, True)
                            SetFormField("tax_ssn", "X", True)
                            SetFormField("tax_ein", "", True)
                        Case "Practice Tax ID"
                            SetFormField("tax_id_number", main_practice_tax_id, True)
                            SetFormField("tax_ein", "X", True)
                            SetFormField("tax_ssn", "", True)
                        Case "Office Tax ID"
                            SetFormField("tax_id_number", office_tax_id, True)
                            SetFormField("tax_ein", "X", True)
                            SetFormField("tax_ssn", "", True)
                    End Select
                Loop
                dr.Close()

                ' TryGetValue replaces this new object. It finds "alt_values" because that entry
                ' was added at the start of the claim.
                formField = New FormFieldProps
                If aFormFields.TryGetValue("alt_values", formField) Then
                    formField.AltValues = alternateValues
                    aFormFields.Item("alt_values") = formField
                End If
                ' The alternate values are attached just before the claim's fields are added to
                ' the result.
                _aClaimData.Add(aFormFields)
            Next
            ' Reached only when every claim in the batch was built.
            pClaimData = _aClaimData
        Catch ex As Exception
            ' Details are shown only at a debug level above 0, but the error is always logged.
            If gSystemDebugLevel > 0 Then
                MessageBox.Show("Failed to retrieve claim data. Please Contact Customer Support. Error 639.")
                MessageBox.Show(ex.ToString)
                MessageBox.Show("SQL: " & SQL)
                MessageBox.Show("SQL2: " & SQL2)
                MessageBox.Show("Failed at Patient ID: " & _patientId.ToString)
            End If


            LogErrorToFile(ex.ToString)

        Finally
            ' Runs after success, after the early Return for a claim without payments, and after a
            ' caught exception.
            TmpConnection1.Close()
            TmpConnection2.Close()
        End Try

    End Sub

#End Region


End Class
