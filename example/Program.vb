''' <summary>
''' The main program's part and no more: offer the restore of a missing Wire.mdb, then open the
''' dialog and print its DialogResult (Yes after a save).
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        If FileIsNotFound(PLCDataDirPath, WireMdbName) Then
            Console.WriteLine(New FrmWireMainte().ShowDialog().ToString())
        End If
    End Sub
End Module
