' Packs files into zip archives with SharpZipLib, and can also extract an archive and print the
' entry names in one. Each packing routine reads a whole file into memory, computes its CRC-32,
' puts a ZipEntry and then writes the bytes. CreateZip and CreateZipFile own their output stream
' and close it themselves. ZipFile and AddEntryToZipFile write into a ZipOutputStream that the
' caller supplies, so the caller must Finish and Close it afterwards.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Checksum
Imports ICSharpCode.SharpZipLib.Zip

Public Class clsZipUnzip

    Public Shared Sub CreateZip(ByVal fileToPack As String, ByVal archivePath As String)
        Dim crc As New Crc32()
        Dim zipStream As New ZipOutputStream(File.Create(archivePath))
        Dim strmFile As FileStream = File.OpenRead(fileToPack)
        ' An upper bound of Length-1 gives exactly Length bytes, and an empty file gives an empty
        ' array. CInt throws OverflowException for files of 2 GB or more.
        Dim buffer As Byte() = New Byte(CInt(strmFile.Length - 1)) {}
        strmFile.Read(buffer, 0, buffer.Length)
        Dim entry As New ZipEntry(Path.GetFileName(fileToPack))
        entry.DateTime = DateTime.Now
        entry.Size = strmFile.Length
        strmFile.Close()
        crc.Reset()
        crc.Update(buffer)
        entry.Crc = crc.Value
        zipStream.PutNextEntry(entry)
        zipStream.Write(buffer, 0, buffer.Length)
        zipStream.Finish()
        zipStream.Close()
    End Sub

    Public Shared Function CreateZipFile(ByVal directoryZip As String, ByVal zipFileName As String) As Boolean

        Dim crc As New Crc32()

        Dim zipStream As New ZipOutputStream(File.Create(zipFileName))

        Try
            Dim buffer As Byte()
            Dim entry As ZipEntry
            ' GetFiles returns only top-level files, so subfolders are not packed.
            For Each filePath As String In Directory.GetFiles(directoryZip)
                Dim strmFile As FileStream = File.OpenRead(filePath)
                buffer = New Byte(CInt(strmFile.Length - 1)) {}
                strmFile.Read(buffer, 0, buffer.Length)
                entry = New ZipEntry(Path.GetFileName(filePath))
                entry.DateTime = DateTime.Now
                entry.Size = strmFile.Length
                strmFile.Close()
                crc.Reset()
                crc.Update(buffer)
                entry.Crc = crc.Value
                zipStream.PutNextEntry(entry)
                zipStream.Write(buffer, 0, buffer.Length)
            Next
            Return True
        Catch ex As Exception
            ' Errors are rethrown, so True is only returned when every file was written. Finally
            ' still closes the archive, leaving a partial zip on disk.
            Throw ex
        Finally
            zipStream.Finish()
            zipStream.Close()
        End Try
    End Function

    Public Shared Sub ZipFile(ByVal loFile As String, ByVal loZipOutputStream As ZipOutputStream, ByVal booSavePath As Boolean)
        Try
            Dim strmFile As FileStream = File.OpenRead(loFile)
            Dim buffer As Byte() = New Byte(CInt(strmFile.Length - 1)) {}
            strmFile.Read(buffer, 0, buffer.Length)
            If Not booSavePath Then
                ' InStrRev gives the 1-based position of the last backslash, which as a 0-based
                ' start skips it: "C:\a\c.txt" gives 5 and then "c.txt". With no backslash it
                ' gives 0 and the whole path is kept.
                loFile = loFile.Substring(InStrRev(loFile, "\"))
            Else
                ' Keeps only the immediate parent folder. For "C:\a\b\c.txt", the last backslash
                ' is at 7, Substring(0,5) is "C:\a\", its last backslash is at 5, and the result
                ' is "b\c.txt".
                loFile = loFile.Substring(InStrRev(loFile.Substring(0, InStrRev(loFile, "\") - 2), "\"))
            End If
            Dim entry As New ZipEntry(loFile)
            entry.DateTime = DateTime.Now
            entry.Size = strmFile.Length
            strmFile.Close()
            Dim crc As New Crc32()
            crc.Reset()
            crc.Update(buffer)
            entry.Crc = crc.Value
            loZipOutputStream.PutNextEntry(entry)
            loZipOutputStream.Write(buffer, 0, buffer.Length)
        Catch ex As Exception
            ' Failures are shown to the user instead of being raised, so the caller cannot tell
            ' that an entry was skipped.
            MsgBox(ex.ToString)
        End Try
    End Sub


    Public Shared Sub AddEntryToZipFile(ByVal loDirectory As String, ByVal loZipOutputStream As ZipOutputStream)

        ' Enumerate through the passed directory and zip all files and folders in the directory
        Try
            For Each loFile As String In Directory.GetFiles(loDirectory)
                ' Entries are always named with their parent folder, so deeper nesting is reduced
                ' to one folder level.
                ZipFile(loFile, loZipOutputStream, True)
            Next
            ' Each subfolder of the directory is zipped by a recursive call
            Try
                ' Errors on this level and in deeper folders are silently ignored.
                For Each loFolder As String In Directory.GetDirectories(loDirectory)
                    AddEntryToZipFile(loFolder, loZipOutputStream)
                Next
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try

    End Sub

    Public Shared Sub UNZip(ByVal zipFileName As String)
        Dim objFastZip As New ICSharpCode.SharpZipLib.Zip.FastZip
        Try
            objFastZip.ExtractZip(zipFileName, "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            objFastZip = Nothing
        End Try
    End Sub

    Public Sub ListZipEntries(ByVal loZipFile As String)

        Dim stream As New ZipInputStream(File.OpenRead(loZipFile))

        ' The loop ends when GetNextEntry returns Nothing after the last entry.
        While stream.CanRead
            Dim entry As ZipEntry = stream.GetNextEntry()
            If entry Is Nothing Then
                Exit While
            End If
            Console.WriteLine(entry.Name)
        End While
        stream.Close()
    End Sub

End Class
