' Shared helpers for numeric input. CheckValueScope range-checks a text box, shows a message and
' puts focus back on the box. Two ScopeMaxValue overloads pick the largest value in a half-open
' range, or the smallest value at or above its end. Rounding helpers scale by a power of ten, and
' the last helpers convert and test digit strings. The methods keep no state. NumberOf calls
' NumHalfConvert, and the ArrayList overload of ScopeMaxValue repeats the array version's logic
' after parsing each element's text.
Imports System.Windows.Forms
Imports Gslsn08.Win.Forms

Module Mod1
    ''' <summary>
    '''  与えられたテキストボックス内の値がスコープの範囲内か判定し、範囲外なら表示する。
    ''' </summary>
    ''' <param name="txtbox">値を入力するテキストボックス</param>
    ''' <param name="scpStart">範囲の最小値</param>
    ''' <param name="scpEnd">範囲の最大値</param>
    ''' <param name="del">範囲外だった場合テキストボックスをクリアするか</param>
    Public Function CheckValueScope(ByRef txtbox As TextBox_Cust, _
                                    ByVal scpStart As String, _
                                    ByVal scpEnd As String, _
                                    Optional ByVal del As Boolean = False) As Boolean

        ' An empty box counts as in range, so a field left blank never raises the message.
        If txtbox.Text = "" Then Return True

        Dim dcScpStart, dcScpEnd As Decimal

        ' If either bound fails to parse, the method returns False without showing a message or
        ' touching the box.
        If Decimal.TryParse(scpStart, dcScpStart) AndAlso _
           Decimal.TryParse(scpEnd, dcScpEnd) Then

            ' Both ends are inclusive: with bounds "1" and "10", both 1 and 10 pass and 10.01
            ' fails. The box text goes through Decimal.Parse, so it must already be numeric text
            ' when this is called.
            If dcScpStart <= Decimal.Parse(txtbox.Text) AndAlso _
               Decimal.Parse(txtbox.Text) <= dcScpEnd Then
                Return True
            Else
                ' Bounds are shown with two decimals, so a bound given as "0.5" appears as 0.50.
                MessageBoxCust.Show("入力値が範囲外です。範囲:" & dcScpStart.ToString("0.00") & _
                                    "～" & dcScpEnd.ToString("0.00"), _
                                    "入力値の規定オーバー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Clearing is optional, but focus always returns to the box so the user can
                ' correct it at once.
                If del Then txtbox.Clear()
                txtbox.Select()
                Return False
            End If

        Else
            Return False
        End If

    End Function
    ''' <summary>
    '''  与えられた配列に存在する値のうち、指定の範囲内における最大値を返す。
    ''' </summary>
    ''' <param name="value">値の配列</param>
    ''' <param name="scopeEnd">範囲の終点（この値を含まない）</param>
    ''' <param name="scopeStart">スコープの開始点</param>
    ''' <param name="bln">trueの場合は値がスコープ範囲内か、falseの場合は範囲外の値を返す。</param>
    Public Function ScopeMaxValue(ByVal value() As Decimal, ByVal scopeEnd As Decimal, _
                                            Optional ByVal scopeStart As Decimal = 0, _
                                            Optional ByVal bln As Boolean = True) As Decimal

        ' An empty array skips both loops and returns 0.
        Dim cnt As Integer = value.GetLength(0) '配列の要素数を取得

        Dim scMax As Decimal 'スコープ範囲外の最小値を格納
        Dim obMax As Decimal
        Dim found As Boolean '該当する値が見つかったか
        Dim i As Integer
        Dim j As Integer

        ' When True, the result is the largest value v with scopeStart <= v < scopeEnd. When
        ' False, it is the smallest value v with v >= scopeEnd, and scopeStart is ignored. Example
        ' with values {3, 7, 12, 15} and scopeEnd 10: True gives 7 and False gives 12.
        If bln = True Then

            For i = 0 To cnt - 1

                If scopeStart <= value(i) AndAlso _
                   scopeEnd > value(i) Then
                    ' The first match is taken as it is, so a real 0 is kept. The result is 0
                    ' when no value matches.
                    If found = False Then
                        obMax = value(i) : found = True
                    Else
                        If obMax < value(i) Then
                            obMax = value(i)
                        End If
                    End If
                End If

            Next

            Return obMax

        ElseIf bln = False Then

            For j = 0 To cnt - 1
                ' A value equal to scopeEnd, which the True branch excludes, is included here.
                If scopeEnd <= value(j) Then
                    If found = False Then

                        scMax = value(j) : found = True

                    Else

                        If scMax > value(j) Then scMax = value(j)

                    End If

                End If
            Next

            ' 0 when no value reaches scopeEnd.
            Return scMax

        End If

    End Function
    ''' <summary>
    '''  与えられた配列に存在する値のうち、指定の範囲内における最大値を返す。
    ''' </summary>
    ''' <param name="value">値の配列</param>
    ''' <param name="scopeEnd">範囲の終点（この値を含まない）</param>
    ''' <param name="scopeStart">スコープの開始点</param>
    ''' <param name="bln">trueの場合は値がスコープ範囲内か、falseの場合は範囲外の値を返す。</param>
    Public Function ScopeMaxValue(ByVal value As ArrayList, ByVal scopeEnd As Decimal, _
                                            Optional ByVal scopeStart As Decimal = 0, _
                                            Optional ByVal bln As Boolean = True) As Decimal

        ' Each element's ToString text must parse as a decimal, or Decimal.Parse throws. A Nothing
        ' element fails when ToString is called on it.
        Dim cnt As Integer = value.Count 'arraylistの要素数を取得

        Dim scMax As Decimal = 0 'スコープ範囲外の最小値を格納
        Dim obMax As Decimal = 0
        Dim found As Boolean = False '該当する値が見つかったか
        Dim i As Integer
        Dim j As Integer

        ' Selection follows the array overload: the largest value in [scopeStart, scopeEnd) when
        ' True, the smallest value at or above scopeEnd when False, and 0 when nothing qualifies.
        If bln = True Then

            For i = 0 To cnt - 1

                If scopeStart <= Decimal.Parse(value(i).ToString) AndAlso _
                   scopeEnd > Decimal.Parse(value(i).ToString) Then
                    If found = False Then
                        obMax = Decimal.Parse(value(i).ToString) : found = True
                    Else
                        If obMax < Decimal.Parse(value(i).ToString) Then
                            obMax = Decimal.Parse(value(i).ToString)
                        End If
                    End If
                End If

            Next

            Return obMax

        ElseIf bln = False Then

            For j = 0 To cnt - 1

                If scopeEnd <= Decimal.Parse(value(j).ToString) Then

                    If found = False Then

                        scMax = Decimal.Parse(value(j).ToString) : found = True

                    Else

                        If scMax > Decimal.Parse(value(j).ToString) _
                            Then scMax = Decimal.Parse(value(j).ToString)

                    End If

                End If

            Next

            Return scMax

        End If

    End Function
    ''' <summary>
    '''  VBのIIf関数の代用。QLの当該関数はあてにならない為
    ''' </summary>
    ''' <param name="jyouken">条件式</param>
    ''' <param name="TrueStr">TRUEの結果</param>
    ''' <param name="FalseStr">FALSEの結果</param>
    Public Function MyIIF(ByVal jyouken As Boolean, _
                           ByVal TrueStr As String, _
                           ByVal FalseStr As String) As String

        ' Both strings are evaluated by the caller before the call, as with any function
        ' arguments, so neither may depend on the condition being true to be valid.
        If jyouken = True Then
            Return TrueStr
        Else
            Return FalseStr
        End If

    End Function
    ''' <summary>
    '''  規定の小数点以下桁数で切り上げる。
    ''' </summary>
    ''' <param name="Value">対象の数値</param>
    ''' <param name="DecPoint">切り上げる桁数</param>
    Public Function MyRoundUp(ByVal Value As Decimal, ByVal DecPoint As Integer) As Decimal

        MyRoundUp = 0
        ' Base1 is 10 to the power DecPoint. DecPoint 2 scales by 100, and a negative DecPoint
        ' works on tens: DecPoint -1 gives 0.1.
        Dim Base1 As Decimal = CDec(10 ^ (DecPoint))

        ' Rounds away from zero on both sides: MyRoundUp(1.231, 2) gives ceiling(123.1)/100 =
        ' 1.24, and MyRoundUp(-1.231, 2) gives floor(-123.1)/100 = -1.24. Zero takes the Else
        ' branch and stays 0.
        If Value > 0 Then

            MyRoundUp = Math.Ceiling(Value * Base1) / Base1

        Else

            MyRoundUp = Math.Floor(Value * Base1) / Base1

        End If

    End Function
    ''' <summary>
    '''  規定の小数点以下桁数で切り捨てる。
    ''' </summary>
    ''' <param name="value">対象の数値</param>
    ''' <param name="DecPoint">切り捨てる桁数</param>
    Public Function MyRoundDown(ByVal value As Decimal, ByVal DecPoint As Integer) As Decimal

        MyRoundDown = 0
        Dim Base1 As Decimal = CDec(10 ^ (DecPoint))

        ' Rounds toward zero: 1.239 with 2 digits gives floor(123.9)/100 = 1.23, and -1.239 gives
        ' ceiling(-123.9)/100 = -1.23.
        If value > 0 Then

            MyRoundDown = Math.Floor(value * Base1) / Base1

        Else

            MyRoundDown = Math.Ceiling(value * Base1) / Base1

        End If

    End Function
    ''' <summary>
    '''  規定の小数点以下桁数で四捨五入する。（EXCEL仕様）
    ''' </summary>
    Public Function MyRound(ByVal value As Decimal, ByVal DecPoint As Integer) As Decimal

        MyRound = 0
        Dim Base1 As Decimal = CDec(10 ^ (DecPoint))

        ' Halves round away from zero: 2.345 with 2 digits gives floor(234.5 + 0.5)/100 = 2.35,
        ' and -2.345 gives ceiling(-234.5 - 0.5)/100 = -2.35. Math.Round's default would give 2.34
        ' for the positive case. With DecPoint -2, 1234 gives floor(12.34 + 0.5)/0.01 = 1200.
        If value > 0 Then

            MyRound = Math.Floor(value * Base1 + 0.5D) / Base1

        Else

            MyRound = Math.Ceiling(value * Base1 - 0.5D) / Base1

        End If

    End Function
    ''' <summary>
    '''  DataGridViewRowをDataRowに型変換する
    ''' </summary>
    Public Function ConversionFromDgrToDr(ByVal dgvRow As DataGridViewRow) As DataRow
        ' The grid row must be bound to a DataRowView, as when the grid's source is a DataTable or
        ' DataView. The DataRow returned is the table's own row, so edits to it change the table.
        ConversionFromDgrToDr = CType(dgvRow.DataBoundItem, DataRowView).Row
    End Function
    ''' <summary>
    '''  全角数字を半角数字に変換する
    ''' </summary>
    Public Function NumHalfConvert(ByVal str As String) As String
        ' Only the ten full-width digits are replaced, and every other character passes through
        ' unchanged: "１２．５" becomes "12．5".
        NumHalfConvert = str.Replace("０", "0").Replace("１", "1").Replace("２", "2").Replace("３", "3").Replace("４", "4").Replace("５", "5").Replace("６", "6").Replace("７", "7").Replace("８", "8").Replace("９", "9")
    End Function
    ''' <summary>
    '''  数字に変換できる文字列かを判定する
    ''' </summary>
    ''' <param name="bln">変換を試みる前に全角数字を半角数字に変換するか</param>
    Public Function NumberOf(ByVal value As String, _
                             Optional ByVal bln As Boolean = False) As Boolean

        Dim i As Decimal

        ' With bln True, full-width digits are converted first, so "１２" is tested as "12". The
        ' parsed value is discarded and only the success flag is returned.
        If bln = True Then
            NumberOf = Decimal.TryParse(NumHalfConvert(value), i)
        ElseIf bln = False Then
            NumberOf = Decimal.TryParse(value, i)
        End If

    End Function

End Module
