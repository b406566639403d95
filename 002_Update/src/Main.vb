Imports ICSharpCode
Imports ICSharpCode.SharpZipLib.Zip
Module Main
    Sub Main(ByVal args As String())
        Dim form As Form1_192
        Try

            ' Both arguments must be present and non-empty; otherwise the program ends quietly
            ' without showing a window.
            If args.Length < 2 OrElse args(0).ToString = "" OrElse args(1).ToString = "" Then
                Exit Sub
            End If
            form = New Form1_192(args(0), args(1))

            form.ShowDialog()
        Catch ex As Exception
            ' Any failure while building or showing the form is reported in a critical message box
            ' instead of ending the process with an unhandled exception.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            form = Nothing
        End Try

    End Sub
End Module
