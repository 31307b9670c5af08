' Makes the CMS-1500 template src/reports/cms1500_unlocked.pdf: one Letter page with the box labels
' as text and a text field, named as FormDataGenerator fills it, in each box. Run once:
' mono MakeCms1500.exe path/to/cms1500_unlocked.pdf
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Module Program
    ' Box labels: x, distance from the top of the page, text (points).
    Const Labels As String = "
18 96 HEALTH INSURANCE CLAIM FORM
330 22 INSURANCE CARRIER NAME AND ADDRESS
18 108 1. MEDICARE / MEDICAID / TRICARE / CHAMPVA / GROUP HEALTH PLAN / FECA BLK LUNG / OTHER
392 108 1a. INSURED'S I.D. NUMBER
18 132 2. PATIENT'S NAME (Last Name, First Name, Middle Initial)
238 132 3. PATIENT'S BIRTH DATE      SEX  M / F
392 132 4. INSURED'S NAME (Last Name, First Name, Middle Initial)
18 156 5. PATIENT'S ADDRESS (No., Street)
238 156 6. PATIENT RELATIONSHIP: Self / Spouse / Child / Other
392 156 7. INSURED'S ADDRESS (No., Street)
18 180 CITY / STATE
238 180 8. RESERVED FOR NUCC USE
392 180 CITY / STATE
18 204 ZIP CODE / TELEPHONE (Include Area Code)
392 204 ZIP CODE / TELEPHONE (Include Area Code)
18 228 9. OTHER INSURED'S NAME
238 228 10. IS PATIENT'S CONDITION RELATED TO:
392 228 11. INSURED'S POLICY GROUP OR FECA NUMBER
18 252 a. OTHER INSURED'S POLICY OR GROUP NUMBER
238 252 a. EMPLOYMENT? (Current or Previous)  YES / NO
392 252 a. INSURED'S DATE OF BIRTH     SEX  M / F
18 276 b. RESERVED FOR NUCC USE
238 276 b. AUTO ACCIDENT?  YES / NO  PLACE (State)
392 276 b. OTHER CLAIM ID (Designated by NUCC)
18 300 c. RESERVED FOR NUCC USE
238 300 c. OTHER ACCIDENT?  YES / NO
392 300 c. INSURANCE PLAN NAME OR PROGRAM NAME
18 324 d. INSURANCE PLAN NAME OR PROGRAM NAME
238 324 10d. CLAIM CODES (Designated by NUCC)
392 324 d. IS THERE ANOTHER HEALTH BENEFIT PLAN?  YES / NO
18 350 12. PATIENT'S OR AUTHORIZED PERSON'S SIGNATURE   SIGNED / DATE
392 350 13. INSURED'S OR AUTHORIZED PERSON'S SIGNATURE
18 380 14. DATE OF CURRENT ILLNESS    QUAL.
170 380 15. OTHER DATE  QUAL. / MM DD YY
392 380 16. DATES PATIENT UNABLE TO WORK  FROM / TO
18 404 17. NAME OF REFERRING PROVIDER OR OTHER SOURCE
238 407 17a.
238 420 17b. NPI
392 404 18. HOSPITALIZATION DATES  FROM / TO
18 434 19. ADDITIONAL CLAIM INFORMATION (Designated by NUCC)
392 434 20. OUTSIDE LAB?  YES / NO
18 458 21. DIAGNOSIS OR NATURE OF ILLNESS OR INJURY (A-L to 24E)   ICD Ind.
392 458 22. RESUBMISSION CODE / ORIGINAL REF. NO.
392 484 23. PRIOR AUTHORIZATION NUMBER
18 512 24. A. DATE(S) OF SERVICE FROM / TO
126 512 B. POS
168 512 D. CPT/HCPCS  MODIFIER
300 512 E. DX PTR
334 512 F. $ CHARGES
398 512 G. UNITS
424 512 H. EPSDT
455 512 I. QUAL
478 512 J. RENDERING PROVIDER ID. #
18 674 25. FEDERAL TAX I.D. NUMBER  SSN / EIN
200 674 26. PATIENT'S ACCOUNT NO.
306 674 27. ACCEPT ASSIGNMENT?
392 674 28. TOTAL CHARGE
464 674 29. AMOUNT PAID
532 674 30. Rsvd for NUCC Use
18 702 31. SIGNATURE OF PHYSICIAN OR SUPPLIER
200 702 32. SERVICE FACILITY LOCATION INFORMATION
392 702 33. BILLING PROVIDER INFO & PH #
18 776 FORM 1500 (02-12)"

    ' Fields: name, x, distance from the top, width (0: a 10 x 10 check box).
    Const Fields As String = "
InsuranceCompanyName 330 30 262
InsCompanyAddress1 330 42 262
InsCompanyAddress2 330 54 262
InsCompanyCityStateZip 330 66 262
medicare 20 118 0
medicaid 68 118 0
tricare 116 118 0
champva 164 118 0
grp_health_plan 212 118 0
feca_blk 290 118 0
other 352 118 0
insur_policy_no 392 117 200
PatientName 20 141 210
month_birth_digit 240 141 16
day_birth_digit 258 141 16
year_birth_XX 276 141 28
patient_sex_male 318 141 0
patient_sex_female 346 141 0
insured_name 392 141 200
PatientAddress 20 165 210
relation_self 240 165 0
relation_spouse 276 165 0
relation_child 318 165 0
relation_other 352 165 0
InsuredAddress 392 165 200
PatientCity 20 189 170
patient_state 196 189 34
InsuredCity 392 189 160
InsuredState 558 189 34
PatientZip 20 213 80
PatientAreaCode 110 213 24
PatientPhone 138 213 92
InsuredZip 392 213 80
InsuredPhoneAreaCode 482 213 24
InsuredPhone 510 213 82
OtherInsuredName 20 237 210
insur_group_no 392 237 200
OtherInsuredPolicyNumber 20 261 210
employ_accident_y 260 261 0
employ_accident_n 310 261 0
InsuredDOBMonth 394 261 16
InsuredDOBDay 412 261 16
InsuredDOBYear 430 261 28
insured_sex_male 500 261 0
insured_sex_female 540 261 0
auto_accident_y 260 285 0
auto_accident_n 310 285 0
auto_place 345 285 30
OtherClaimId 392 285 200
other_accident_y 260 309 0
other_accident_n 310 309 0
InsurancePlanName 392 309 200
InsurancePlanName2 20 333 210
OtherHealthPlanYes 394 333 0
OtherHealthPlanNo 440 333 0
patient_sig 50 362 180
patient_sig_date 262 362 100
insured_sig 422 362 170
IllnessDateMonth 22 389 16
IllnessDateDay 40 389 16
IllnessDateYear 58 389 28
IllnessDateQual 120 389 24
OtherInjuryQual 172 389 24
OtherInjuryDateMonth 240 389 16
OtherInjuryDateDay 258 389 16
OtherInjuryDateYear 276 389 28
NoWrkFromDateMonth 410 389 16
NoWrkFromDateDay 428 389 16
NoWrkFromDateYear 446 389 28
NoWrkToDateMonth 500 389 16
NoWrkToDateDay 518 389 16
NoWrkToDateYear 536 389 28
ReferringProvider 20 419 210
ReferringProviderCustomIdDesc 255 407 24
ReferringProviderCustomId 282 407 100
ReferringProviderNPI 282 420 100
HospitalizedFromDateMonth 410 413 16
HospitalizedFromDateDay 428 413 16
HospitalizedFromDateYear 446 413 28
HospitalizedToDateMonth 500 413 16
HospitalizedToDateDay 518 413 16
HospitalizedToDateYear 536 413 28
AdditionClaimInformation 20 443 360
outside_lab_y 394 443 0
outside_lab_n 440 443 0
icd_ind 345 457 16
ResubmissionCode 392 467 70
OriginalRefNo 470 467 122
PriorAuthorizationNumber 392 493 200
TaxIDNumber 20 683 110
tax_ssn 136 683 0
tax_ein 168 683 0
patient_id 200 683 100
accept_assignment_y 310 683 0
accept_assignment_n 350 683 0
ChargesTotalAmt 392 683 48
ChargesTotalAmtCents 442 683 16
ChargesAmtPaid 464 683 44
ChargesAmtPaidCents 510 683 16
PhysicianSignature 20 712 170
PhysicianSignature2 20 725 170
PhysicianLicenseNo 20 740 80
PhysicianSignatureDate 110 740 80
FacilityLocationName 200 712 185
FacilityLocationAddress 200 725 185
FacilityLocationCityStateZip 200 738 185
FacilityNPI 210 752 80
OtherFacilityId 300 752 85
BillingProviderPhoneAreaCode 500 699 22
BillingProviderPhone 525 699 67
BillingProviderName 392 712 200
BillingProviderAddress 392 725 200
BillingProviderCityStateZip 392 738 200
provider_npi 402 752 85
provider_other_id 497 752 95"

    ' Service line fields (24), per line n = 1..6: name (with # for n), x, offset from the line's top, width.
    Const LineFields As String = "
ChargesDescription# 20 0 420
CustomIdQualifierDescription# 452 0 22
CustomIdQualifier# 478 0 114
ChargesFromMonth# 20 12 14
ChargesFromDay# 35 12 14
ChargesFromYear# 50 12 14
ChargesToMonth# 68 12 14
ChargesToDay# 83 12 14
ChargesToYear# 98 12 14
ChargesPlaceService# 126 12 20
ChargesCPT# 168 12 46
Charges#Modifier1 216 12 18
Charges#Modifier2 236 12 18
Charges#Modifier3 256 12 18
Charges#Modifier4 276 12 18
ChargesDiagPoint# 300 12 32
ChargesAmt# 334 12 44
ChargesAmtCents# 380 12 16
ChargesUnits# 398 12 26
EPSDTFamilyPlan# 426 12 22
ChargesNPI# 478 12 114"

    Private writer As PdfWriter
    Private ReadOnly font As BaseFont = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.WINANSI, False)

    Sub Main(ByVal args As String())
        Dim doc As New Document(PageSize.Letter)
        writer = PdfWriter.GetInstance(doc, New FileStream(args(0), FileMode.Create))
        doc.Open()
        Dim cb As PdfContentByte = writer.DirectContent
        cb.SetLineWidth(0.5F)
        For Each top As Integer In {106, 130, 154, 178, 202, 226, 250, 274, 298, 322, 348, 378, 402, 432, 456, 510, 672, 698, 766}
            cb.MoveTo(18, 792 - top) : cb.LineTo(594, 792 - top)
        Next
        cb.MoveTo(388, 792 - 106) : cb.LineTo(388, 792 - 510)
        cb.Stroke()
        cb.BeginText()
        For Each line As String In Rows(Labels)
            Dim p As String() = line.Split(" "c)
            cb.SetFontAndSize(font, If(p(1) = "96", 10, 5.5F))
            cb.ShowTextAligned(Element.ALIGN_LEFT, String.Join(" ", p.Skip(2)), CSng(p(0)), 792 - CSng(p(1)) - 6, 0)
        Next
        For n As Integer = 1 To 12
            cb.ShowTextAligned(Element.ALIGN_LEFT, ChrW(64 + n) & ".", 20 + ((n - 1) Mod 4) * 90, 792 - (469 + ((n - 1) \ 4) * 13) - 8, 0)
        Next
        cb.EndText()
        For Each line As String In Rows(Fields)
            Dim p As String() = line.Split(" "c)
            AddField(p(0), CSng(p(1)), CSng(p(2)), CSng(p(3)))
        Next
        For n As Integer = 1 To 12
            AddField("Diagnosis" & n, 30 + ((n - 1) Mod 4) * 90, 469 + ((n - 1) \ 4) * 13, 75)
        Next
        For n As Integer = 1 To 6
            For Each line As String In Rows(LineFields)
                Dim p As String() = line.Replace("#", n.ToString()).Split(" "c)
                AddField(p(0), CSng(p(1)), 524 + (n - 1) * 24 + CSng(p(2)), CSng(p(3)))
            Next
        Next
        doc.Close()
    End Sub

    Private Function Rows(ByVal table As String) As String()
        Return table.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ' A bordered text field; a check box (width 0) is a centred 10 x 10 text field.
    Private Sub AddField(ByVal name As String, ByVal x As Single, ByVal top As Single, ByVal width As Single)
        Dim h As Single = If(width = 0, 10, 11)
        Dim tf As New TextField(writer, New Rectangle(x, 792 - top - h, x + If(width = 0, 10, width), 792 - top), name)
        tf.Font = font
        tf.FontSize = 8
        tf.BorderWidth = 0.5F
        tf.BorderColor = BaseColor.Black
        If width = 0 Then tf.Alignment = Element.ALIGN_CENTER
        writer.AddAnnotation(tf.GetTextField())
    End Sub
End Module
