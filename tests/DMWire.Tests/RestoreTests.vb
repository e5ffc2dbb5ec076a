Imports System.IO

''' <summary>FileIsNotFound as the main program calls it before it opens the dialog.</summary>
Public Class RestoreTests

    <Fact>
    Public Sub YesRestoresAMissingDatabaseFromBackup()
        ' Answered Yes, the first call copies backup/Wire.mdb into place and returns True after a
        ' ReadError box and a ファイルの復元 box; the second call finds the file and shows no box.
        Using work As New WorkDirectory(withDatabase:=False), boxes As New MessageBoxAnswers(DialogResult.Yes)
            Assert.True(FileIsNotFound(PLCDataDirPath, WireMdbName))
            Assert.True(File.Exists(WireMdbPath))
            Assert.True(FileIsNotFound(PLCDataDirPath, WireMdbName))
            Assert.Equal(New String() {"Wire.mdb ReadError", "ファイルの復元"}, boxes.Captions)
        End Using
    End Sub

    <Fact>
    Public Sub NoAndAMissingBackupRefuse()
        Using work As New WorkDirectory(withBackup:=False, withDatabase:=False), _
              boxes As New MessageBoxAnswers(DialogResult.No, DialogResult.Yes)
            ' No refuses the restore; Yes with no backup shows 復元の失敗; both calls return False and
            ' no Wire.mdb appears.
            Assert.False(FileIsNotFound(PLCDataDirPath, WireMdbName))
            Assert.False(FileIsNotFound(PLCDataDirPath, WireMdbName))
            Assert.Equal(New String() {"Wire.mdb ReadError", "Wire.mdb ReadError", "復元の失敗"}, boxes.Captions)
            Assert.False(File.Exists(WireMdbPath))
        End Using
    End Sub
End Class
