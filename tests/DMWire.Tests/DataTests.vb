Imports System.IO

''' <summary>
''' The module calls that the rest of the program makes: power-line data, CSV files and the
''' database updates.
''' </summary>
Public Class DataTests

    <Fact>
    Public Sub PowerLineDataLoadsInOrderAndIsLeftEmptyWhenTheFileIsMissing()
        Using work As New WorkDirectory()
            ImportsDtPoweLineData()
            Dim loaded As DataTable = DtPowerLineData
            Assert.Equal("電力線データ", loaded.TableName)
            ' Each row is joined as 種別 and サイズ and the whole list is compared, so both the content
            ' and the row order of the shipped PowerLine.mdb count.
            Dim order As New List(Of String)
            For Each line As DataRow In loaded.Rows
                order.Add(line("種別").ToString() & " " & line("サイズ").ToString())
            Next
            Assert.Equal(New String() {"ACSR 160", "ACSR 240", "ACSR 410", "HDCC 100"}, order)

            ' With the file gone, a reload shows one アクセスエラー box and leaves DtPowerLineData with
            ' no rows, not with the rows of the first load.
            File.Delete(PLMdbPath)
            Using boxes As New MessageBoxAnswers()
                ImportsDtPoweLineData()
                Assert.Equal(New String() {"アクセスエラー"}, boxes.Captions)
            End Using
            Assert.Equal(0, DtPowerLineData.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CsvRoundTripKeepsTheValuesAndAMissingFileIsReported()
        Using work As New WorkDirectory()
            ' Column names paired with type names that Type.GetType resolves; MakeDt gets the same
            ' array to rebuild a typed table from the file.
            Dim columns(,) As String = {{"名前", "System.String"}, {"径", "System.Decimal"}, {"本数", "System.Int32"}}
            Dim table As New DataTable
            For i As Integer = 0 To columns.GetLength(0) - 1
                table.Columns.Add(columns(i, 0), Type.GetType(columns(i, 1)))
            Next
            ' The names cover the hard CSV cases: a comma, embedded quotes, a line break inside a
            ' value, and leading and trailing spaces. The sixth row is deleted after
            ' AcceptChanges, so it must be left out of the file.
            Dim names As String() = {"ワイヤ", "a,b", "say ""hi""", "two" & vbCrLf & "lines", " blank ", "gone"}
            For i As Integer = 0 To names.Length - 1
                table.Rows.Add(names(i), 1.5D + i, i)
            Next
            table.AcceptChanges()
            table.Rows(5).Delete()

            Export_dt(table, Path.Combine(work.Path, "wire.csv"))
            Dim read As DataTable = MakeDt(columns, work.Path, "wire")

            ' Five rows come back, each Unchanged, with the String, Decimal and Int32 values equal
            ' to those written, e.g. row 2 as 3.5 and 2.
            Assert.Equal(5, read.Rows.Count)
            For i As Integer = 0 To 4
                Assert.Equal(DataRowState.Unchanged, read.Rows(i).RowState)
                Assert.Equal(names(i), read.Rows(i)("名前"))
                Assert.Equal(1.5D + i, read.Rows(i)("径"))
                Assert.Equal(i, read.Rows(i)("本数"))
            Next
            ' Read as Shift_JIS, the file must hold the quoted value wrapped in quotes with each
            ' inner quote doubled.
            Assert.Contains("""say """"hi""""""", File.ReadAllText(Path.Combine(work.Path, "wire.csv"), Text.Encoding.GetEncoding("Shift_JIS")))

            ' A missing file gives an empty table, one CSV LoadError box, and AppError set to
            ' True.
            Using boxes As New MessageBoxAnswers()
                Assert.Equal(0, MakeDt(columns, work.Path, "missing.csv").Rows.Count)
                Assert.Equal(New String() {"CSV LoadError"}, boxes.Captions)
            End Using
            Assert.True(AppError)
        End Using
    End Sub

    <Fact>
    Public Sub DataUpdateRollsBackOnAFailingStatementAndReportsAMissingDatabase()
        Using work As New WorkDirectory(withDatabase:=False)
            Using boxes As New MessageBoxAnswers()
                ' With no database, DataUpdate returns False after a 接続エラー box and must not create
                ' Wire.mdb.
                Assert.False(DataUpdate(_CnWireName, New ArrayList From {"DELETE FROM WireData"}))
                Assert.Equal(New String() {"接続エラー"}, boxes.Captions)
            End Using
            Assert.False(File.Exists(WireMdbPath))
        End Using

        Using work As New WorkDirectory()
            Using boxes As New MessageBoxAnswers()
                ' The third statement names a missing table and fails, so the batch is rolled
                ' back: the DELETE that ran first is undone and all six shipped rows remain.
                Assert.False(DataUpdate(_CnWireName, New ArrayList From {"DELETE FROM WireData", "", "DELETE FROM Nowhere"}))
                Assert.Equal(New String() {"更新失敗"}, boxes.Captions)
            End Using
            ImportsDtWireData()
            Assert.Equal(6, DtWireData.Rows.Count)
        End Using
    End Sub
End Class
