' Builds an XPO filter on CaptureDate from the form's optional From and To calendars, each enabled
' by its own checkbox. The active bounds go into an array and are joined with AND.
Imports DevExpress.Xpo

Public Class frmPrintReport

    Private Sub SetDateRange()
        Dim crits() As BinaryOperator
        Dim CriteriaFrom As BinaryOperator
        Dim CriteriaTo As BinaryOperator
        Dim DateCriteria As GroupOperator
        If chkCalendarFrom.Checked Then
            ' Greater is a strict comparison, so a record captured exactly at the From value does
            ' not match.
            CriteriaFrom = New BinaryOperator("CaptureDate", ctlCalendarFrom.Value, BinaryOperatorType.Greater)
        End If
        If chkCalendarTo.Checked Then
            CriteriaTo = New BinaryOperator("CaptureDate", ctlCalendarTo.Value, BinaryOperatorType.Less)
        End If
        ' crit_i counts filled slots, and the array grows by one for each active bound, so with
        ' only To checked that bound sits at index 0.
        Dim crit_i As Integer = 0
        If Not CriteriaFrom Is Nothing Then
            crit_i += 1
            ReDim Preserve crits(0 To crit_i - 1)
            crits(crit_i - 1) = CriteriaFrom
        End If

        If Not CriteriaTo Is Nothing Then
            crit_i += 1
            ReDim Preserve crits(0 To crit_i - 1)
            crits(crit_i - 1) = CriteriaTo
        End If
        DateCriteria = New GroupOperator(GroupOperatorType.And, crits)
    End Sub


    Private Sub chkCalendarFrom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalendarFrom.CheckedChanged

    End Sub
End Class
