' Stand-in for the maker's Gslsn08 library (not served by any registry): its input checks.
Imports Gslsn08.Win.Forms

Namespace Sys

    Public Module Check

        ''' <summary>
        ''' The string form of DMWire's Mod1.CheckValueScope. A blank value or one that is not a
        ''' number passes (the caller's own parse reports it); bounds that do not parse fail; a
        ''' number outside the inclusive range shows the range and fails. There is no box to clear,
        ''' so del changes nothing.
        ''' </summary>
        Public Function CheckValueScope(ByVal value As String, ByVal scopeStart As String, _
                                        ByVal scopeEnd As String, Optional ByVal del As Boolean = False) As Boolean
            If value = "" Then Return True

            Dim dcStart, dcEnd, dcValue As Decimal
            If Not (Decimal.TryParse(scopeStart, dcStart) AndAlso Decimal.TryParse(scopeEnd, dcEnd)) Then Return False
            If Not Decimal.TryParse(value, dcValue) Then Return True
            If dcStart <= dcValue AndAlso dcValue <= dcEnd Then Return True

            MessageBoxCust.Show("入力値が範囲外です。範囲:" & scopeStart & "～" & scopeEnd, _
                                "入力値の規定オーバー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Function
    End Module

End Namespace
