' Fills the adjudication text boxes from the charges grid when a row is clicked. For primary and
' secondary insurance, it copies the adjudication date and four numbered slots, each with an
' amount, a group code and a reason code. Option Strict Off lets each grid cell, read as Object,
' be assigned straight to a String Text property.
Option Strict Off

Imports Microsoft.win32
Imports EDI_835_Parser

Partial Public Class ClaimEditvb
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

    ''' <summary>
    ''' Reads fgClaimCharges.Row at click time and looks cells up by column name, so every named
    ''' column must exist in the grid's columns. Each click overwrites all twenty-six boxes, so no
    ''' value from an earlier row stays on screen.
    ''' </summary>
    Private Sub fgClaimCharges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgClaimCharges.Click
        txtPrimaryDate.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adjudication_dt")
        txtPrimaryAmt1.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_amt_1")
        txtPrimaryAmt2.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_amt_2")
        txtPrimaryAmt3.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_amt_3")
        txtPrimaryAmt4.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_amt_4")
        txtPrimaryGroupCode1.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_group_code_1")
        txtPrimaryGroupCode2.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_group_code_2")
        txtPrimaryGroupCode3.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_group_code_3")
        txtPrimaryGroupCode4.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_group_code_4")
        txtPrimaryReasonCode1.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_reason_code_1")
        txtPrimaryReasonCode2.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_reason_code_2")
        txtPrimaryReasonCode3.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_reason_code_3")
        txtPrimaryReasonCode4.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins1_adj_reason_code_4")

        ' Mirrors the primary block using the ins2 columns. Within each block, the amount,
        ' group-code and reason-code boxes that end in the same number come from cells whose names
        ' end in that number.
        txtSecondaryDate.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adjudication_dt")
        txtSecondaryAmt1.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_amt_1")
        txtSecondaryAmt2.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_amt_2")
        txtSecondaryAmt3.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_amt_3")
        txtSecondaryAmt4.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_amt_4")
        txtSecondaryGroupCode1.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_group_code_1")
        txtSecondaryGroupCode2.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_group_code_2")
        txtSecondaryGroupCode3.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_group_code_3")
        txtSecondaryGroupCode4.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_group_code_4")
        txtSecondaryReasonCode1.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_reason_code_1")
        txtSecondaryReasonCode2.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_reason_code_2")
        txtSecondaryReasonCode3.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_reason_code_3")
        txtSecondaryReasonCode4.Text = fgClaimCharges.Item(fgClaimCharges.Row, "ins2_adj_reason_code_4")

    End Sub

End Class
