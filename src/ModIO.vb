' File and database plumbing. CsvExistent checks that an Access database file exists and offers to
' restore it from a backup folder. MakeDt loads a Shift_JIS CSV into a typed DataTable, and
' Export_dt writes a DataTable back as CSV with matching quoting rules. GetDtFromMdb fills a
' DataTable from an OLE DB query, and DataUpdate runs a list of statements in one transaction.
' Failures are shown to the user through MessageBoxCust. CsvExistent, MakeDt and GetDtFromMdb also
' set the _AppError flag, read through AppError, while DataUpdate reports only through its return
' value. FileIsNotFound is CsvExistent with a fixed restore-failure message.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.IO
Imports System.Environment
Imports Gslsn08.Win.Forms

Module ModIO
    ''' <summary>
    ''' Set to True on the failure paths of CsvExistent, MakeDt and GetDtFromMdb. No method in this
    ''' module sets it back to False, so once raised it stays raised.
    ''' </summary>
    Private _AppError As Boolean = False
    Public ReadOnly Property AppError() As Boolean
        Get
            AppError = _AppError
        End Get
    End Property

    ''' <summary>
    ''' Returns True when the database exists or was restored. Returns False when the user declines,
    ''' no backup exists or the copy fails.
    ''' </summary>
    Public Function FileIsNotFound(ByVal filePath As String, _
                                   ByVal fileName As String) As Boolean

        ' This text is shown by CsvExistent both when no backup exists and when the copy fails.
        Dim ErrorMsg As String = "バックアップファイルが存在しない為復元できませんでした。" _
              & NewLine & "アプリケーションを終了します。"
        Dim ErrorMsgTitle As String = "復元の失敗"

        FileIsNotFound = CsvExistent(filePath, fileName, ErrorMsg, ErrorMsgTitle)
    End Function
    ''' <summary>
    '''  MDBファイルが存在するかを判定する。存在しなければバックアップからの復元を試みる。
    ''' </summary>
    ''' <param name="DirPath">MDBが格納されているディレクトリにのパスを入れる</param>
    ''' <param name="FileName">MDBファイルの名前を入れる</param>
    ''' <param name="ErrorMsg">復元に失敗した際に表示するエラーメッセージを入れる</param>
    ''' <param name="ErrorMsgTitle">復元に失敗した際に表示するメッセージのタイトルを入れる</param>
    ''' <returns>ファイルが利用可能か</returns>
    Public Function CsvExistent(ByVal DirPath As String, _
                                ByVal FileName As String, _
                                ByVal ErrorMsg As String, _
                                ByVal ErrorMsgTitle As String) As Boolean

        ' The check ignores case, so a name ending in ".MDB" keeps its extension.
        If FileName.EndsWith(".mdb", StringComparison.OrdinalIgnoreCase) = False Then FileName &= ".mdb"

        Dim filepath As String
        ' Paths are joined with "/". With DirPath set to mod2.PLCDataDirPath, which already ends
        ' in "/", the name is appended directly: C:/PLCData/PowerLine.mdb.
        If DirPath.EndsWith("/") Then

            filepath = DirPath & FileName

        Else
            filepath = DirPath & "/" & FileName

        End If

        If File.Exists(filepath) = False Then

            Dim answer As DialogResult = MessageBoxCust.Show(filepath & "が見つかりません。" & NewLine & _
                                          "バックアップから復元しますか？", FileName & " ReadError", _
                                          MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                          MessageBoxDefaultButton.Button1)

            ' Answering No ends the check with _AppError set and nothing changed on disk.
            If answer = DialogResult.No Then

                _AppError = True
                Return False

            ElseIf answer = DialogResult.Yes Then
                ' The backup is looked up under the same file name in a backup folder relative to
                ' the current working directory.
                Dim bufPath As String = "./backup/" & FileName
                Dim rePath As String = filepath
                If Not File.Exists(bufPath) Then

                    MessageBoxCust.Show(ErrorMsg, ErrorMsgTitle, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _AppError = True
                    Return False
                Else
                    Try
                        ' The directory created is mod2.PLCDataDirPath. File.Copy needs the folder
                        ' of rePath to exist, and this provides it when DirPath names that
                        ' directory.
                        IO.Directory.CreateDirectory(mod2.PLCDataDirPath) 'ディレクトリが存在しなければ作成する
                        ' File.Copy is called without overwrite, which fits because the target was
                        ' just found missing.
                        File.Copy(bufPath, rePath)
                    Catch ex As Exception
                        MessageBoxCust.Show(ErrorMsg & NewLine & NewLine & ex.Message, ErrorMsgTitle, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        _AppError = True
                        Return False
                    End Try
                    MessageBoxCust.Show("「" & FileName & "」の復元が完了しました。", _
                                        "ファイルの復元", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

        End If
        ' This line is also reached after a restore, so True means the file existed or was restored.
        Return True
    End Function
    ''' <summary>
    ''' Clmns is an n-by-2 array: (i, 0) is a column name and (i, 1) a type name for Type.GetType,
    ''' such as "System.String" or "System.Decimal".
    ''' </summary>
    Public Function MakeDt(ByVal Clmns(,) As String, _
                           ByVal DirPath As String, _
                           ByVal FileName As String) As DataTable
        ' The extension is added only when missing, so "Data" and "Data.csv" read the same file.
        If FileName.EndsWith(".csv", StringComparison.OrdinalIgnoreCase) = False Then FileName &= ".csv"

        Dim filepath As String
        If DirPath.EndsWith("/") Then
            filepath = DirPath & FileName
        Else
            filepath = DirPath & "/" & FileName
        End If

        Dim dtCsvData As New DataTable

        Dim intI As Integer

        'データテーブルに列がなければ項目追加
        If dtCsvData.Columns.Count = 0 Then

            For intI = 0 To Clmns.GetLength(0) - 1

                dtCsvData.Columns.Add(Clmns(intI, 0), Type.GetType(Clmns(intI, 1)))

            Next

        End If

        'CSVファイルをデータテーブルに読み込む
        Dim parser As Microsoft.VisualBasic.FileIO.TextFieldParser
        Try
            ' Files are read as Shift_JIS, the encoding Export_dt writes, so a file saved by
            ' Export_dt reads back with the same text.
            parser = New Microsoft.VisualBasic.FileIO.TextFieldParser(filepath, _
                                                  System.Text.Encoding.GetEncoding("SHIFT_JIS"))
            With parser
                .TextFieldType = FileIO.FieldType.Delimited
                ' Quoted fields may hold commas, line breaks and doubled quotes, which is the form
                ' Export_dt produces.
                .HasFieldsEnclosedInQuotes = True
                ' Blanks are kept, so a quoted field with leading or trailing blanks reads back whole.
                .TrimWhiteSpace = False
                .SetDelimiters(",")
            End With

            Try
                Dim intFirstRowNo As Integer = 0
                Dim RowData As DataRow

                dtCsvData.Clear()
                While Not parser.EndOfData
                    ' The header row is skipped and not checked, and a file of only the header gives
                    ' an empty table. Fields are mapped by position, so the CSV column order must
                    ' match Clmns.
                    If intFirstRowNo = 0 Then parser.ReadFields() : intFirstRowNo = 1 : Continue While '1行目読み飛ばし

                    RowData = dtCsvData.NewRow()
                    ' Each string field is converted to its column's type on assignment. A field
                    ' that does not convert, or a line with more fields than columns, throws and
                    ' reaches the outer Catch.
                    RowData.ItemArray = parser.ReadFields()
                    dtCsvData.Rows.Add(RowData)
                End While
            Finally
                ' Runs whether reading succeeds or not, so the file is released before the outer
                ' Catch shows its message.
                parser.Dispose()
            End Try

        Catch ex As System.Exception

            ' Reached when the file cannot be opened, for example when it does not exist, or when a
            ' line cannot be read.
            MessageBoxCust.Show(FileName + "の読込に失敗しました。" + NewLine _
                                + FileName + "が存在するか確認してください。" _
                                + NewLine + NewLine + ex.Message, _
                                "CSV LoadError", MessageBoxButtons.OK, MessageBoxIcon.Error)
            _AppError = True
            ' The table returned on failure still holds any rows read before the error, in the
            ' Added state because AcceptChanges is skipped.
            Return dtCsvData

        End Try

        ' Marks every loaded row Unchanged, so later edits, additions and deletions are tracked
        ' against the file's contents.
        dtCsvData.AcceptChanges()

        Return dtCsvData
    End Function
    ''' <summary>
    '''  データテーブルをCSVファイルに書き込む元
    ''' </summary>
    ''' <param name="Table">対象のデータテーブル</param>
    ''' <param name="csvPath">CSVファイルのパス</param>
    Public Sub Export_dt(ByVal Table As DataTable, ByVal csvPath As String)
        '書き込むファイルが既に存在している場合は、属性を読み取り専用属性を解除する
        If System.IO.File.Exists(csvPath) Then
            ' The ReadOnly bit is known to be set here, so Xor clears it and keeps every other
            ' attribute: ReadOnly plus Archive becomes Archive alone.
            Dim Fat As System.IO.FileAttributes = System.IO.File.GetAttributes(csvPath)
            If (Fat And System.IO.FileAttributes.ReadOnly) > 0 Then
                System.IO.File.SetAttributes(csvPath, Fat Xor System.IO.FileAttributes.ReadOnly)
            End If
        End If

        '文字コードを指定する
        Dim Enc As System.Text.Encoding = _
            System.Text.Encoding.GetEncoding("Shift_JIS")
        'ファイルを開く
        Dim Writercsv As New System.IO.StreamWriter(csvPath, False, Enc)


        ' The StreamWriter above opens with append False, so an existing file is overwritten
        ' rather than extended.
        Dim ClmnCnt As Integer = Table.Columns.Count '列数
        Dim LastClmnNum As Integer = ClmnCnt - 1

        '項目名の列を出力する
        Dim i As Integer
        Dim field As String
        For i = 0 To ClmnCnt - 1
            '列名をCSV用に変換
            field = Table.Columns.Item(i).Caption
            ' The header uses Caption, which equals ColumnName unless a caption was set. A field
            ' is quoted when it holds a quote, comma, CR or LF, or starts or ends with a space or
            ' tab. MakeDt keeps blanks, so such a field reads back unchanged.
            If field.IndexOf(""""c) > -1 OrElse _
                field.IndexOf(","c) > -1 OrElse _
                field.IndexOf(ControlChars.Cr) > -1 OrElse _
                field.IndexOf(ControlChars.Lf) > -1 OrElse _
                field.StartsWith(" ") OrElse _
                field.StartsWith(ControlChars.Tab) OrElse _
                field.EndsWith(" ") OrElse _
                field.EndsWith(ControlChars.Tab) Then
                '"で囲む
                If field.IndexOf(""""c) > -1 Then
                    '"は""とする（エスケープ）
                    field = field.Replace("""", """""")
                End If
                field = """" & field & """"
            End If
            'フィールド内容を書き込む
            Writercsv.Write(field)
            '最後の列でない時は、「,」を書き込む
            If i < LastClmnNum Then Writercsv.Write(","c)
        Next
        '改行する
        Writercsv.Write(ControlChars.CrLf)


        'データテーブル部分を出力する
        Dim row As DataRow
        ' Deleted rows are skipped because their values cannot be read through Item. Rows in every
        ' other state, including Added and Modified, are written with their current values.
        For Each row In Table.Rows
            If row.RowState = DataRowState.Deleted Then
                Continue For
            End If

            For i = 0 To ClmnCnt - 1
                '項目内容をCSV用に変換
                field = row.Item(i).ToString()
                ' DBNull gives an empty string from ToString and is written as an empty field.
                ' Example: the value a "b" is written as "a ""b""", with the inner quotes doubled
                ' and outer quotes added.
                If field.IndexOf(""""c) > -1 OrElse _
                    field.IndexOf(","c) > -1 OrElse _
                    field.IndexOf(ControlChars.Cr) > -1 OrElse _
                    field.IndexOf(ControlChars.Lf) > -1 OrElse _
                    field.StartsWith(" ") OrElse _
                    field.StartsWith(ControlChars.Tab) OrElse _
                    field.EndsWith(" ") OrElse _
                    field.EndsWith(ControlChars.Tab) Then
                    '"で囲む
                    If field.IndexOf(""""c) > -1 Then
                        '"は""とする（エスケープ）
                        field = field.Replace("""", """""")
                    End If
                    field = """" & field & """"
                End If
                'フィールド内容を書き込む
                Writercsv.Write(field)
                '最後の列でない時は、「,」を書き込む
                If i < LastClmnNum Then Writercsv.Write(","c)
            Next
            '改行する
            Writercsv.Write(ControlChars.CrLf)
        Next
        '閉じる
        Writercsv.Close()
    End Sub
    ''' <summary>
    '''  MDBからデータを取得してDataTableに入力する
    ''' </summary>
    ''' <param name="cnName">接続文字列</param>
    ''' <param name="dt">値を入力するDataTable</param>
    ''' <param name="sql">実行するSQL文</param>
    Public Sub GetDtFromMdb(ByVal cnName As String, _
                            ByRef dt As DataTable, _
                            ByVal sql As String)
        ' The connection is not opened here: Fill opens it for the query and closes it again, and
        ' Finally disposes everything either way.
        Dim cn As New OleDbConnection
        cn.ConnectionString = cnName

        Dim Cmd As OleDbCommand = cn.CreateCommand()
        Dim ADapt As New OleDbDataAdapter(Cmd)
        Try
            Cmd.CommandText = sql

            ' Clearing first stops rows from an earlier load piling up. When dt already has
            ' columns, Fill matches them by name; when it has none, Fill creates them from the
            ' query.
            dt.Clear()
            ADapt.Fill(dt)
        Catch ex As Exception
            ' The table stays cleared, and _AppError tells the caller that the read failed.
            MessageBoxCust.Show("アクセスに失敗しました。", "アクセスエラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            _AppError = True
            ' The Return still runs the Finally block, so the connection and adapter are disposed
            ' on failure too.
            Return
        Finally
            cn.Close()
            cn.Dispose()
            ADapt.Dispose()
        End Try
    End Sub
    ''' <summary>
    '''  データベースに更新の為のクエリを発行する
    ''' </summary>
    ''' <param name="cnString">接続文字列</param>
    ''' <param name="sqlArray">更新の為のSQL分をArrayListで指定</param>
    ''' <param name="msg">更新完了時にメッセージを表示するか</param>
    Public Function DataUpdate(ByVal cnString As String, _
                                ByVal sqlArray As ArrayList, _
                                Optional ByVal msg As Boolean = True) As Boolean
        ' All statements in sqlArray run in one transaction: either every one is committed, or on
        ' the first failure all are rolled back.
        Dim cn As New OleDbConnection
        cn.ConnectionString = cnString

        Dim Cmd As New OleDbCommand

        Dim trs As OleDbTransaction
        Try
            ' Opening and starting the transaction come first, so a connection failure returns
            ' False before any statement runs. This path shows its own message and does not set
            ' _AppError.
            cn.Open()
            trs = cn.BeginTransaction
        Catch ex2 As Exception
            MessageBoxCust.Show("接続に失敗しました。", "接続エラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            cn.Close()
            cn.Dispose()
            Cmd.Dispose()
            Return False
        End Try

        'Transaction使用時必要
        Cmd.Connection = cn
        ' OLE DB requires a command on a connection with a pending transaction to be enlisted in
        ' it, or ExecuteNonQuery throws.
        Cmd.Transaction = trs

        Try
            ' Each element must be a String, since the loop casts it. Empty strings are skipped,
            ' so callers may leave blank slots in the list.
            For Each sql As String In sqlArray
                If sql = "" Then Continue For

                Cmd.CommandText = sql

                Cmd.ExecuteNonQuery()
            Next

            Cmd.Transaction.Commit()

        Catch ex As Exception
            ' Statements already run in this call are undone, so the database is left as it was
            ' before DataUpdate.
            Cmd.Transaction.Rollback()
            MessageBoxCust.Show("更新処理に失敗しました。ロールバックが実行されます。" _
                                & NewLine & NewLine & ex.Message, "更新失敗", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The Return still runs Finally, which closes the connection and disposes the command
            ' and transaction.
            Return False
        Finally
            cn.Close()
            cn.Dispose()
            Cmd.Dispose()
            trs.Dispose()
        End Try

        ' The success message is optional, but failure messages are always shown.
        If msg = True Then
            MessageBoxCust.Show("更新が完了しました。", "更新成功", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return True
    End Function
End Module
