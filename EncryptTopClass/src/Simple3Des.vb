Imports System.Security.Cryptography
Imports System.IO
Imports System.IO.File
Imports System.Convert
Imports System.Text
Imports System.Math



''' <summary>
''' Keeps a date-bounded license as Triple DES ciphertext in RootPath plus LicenseFileName, and a
''' working copy under WorkingPath. The plaintext is three dates joined by " ~//~ ", interleaved
''' with random characters by MixText.
''' </summary>
Public NotInheritable Class Simple3Des
    Public LicenseFileName As String = "WB.Lic",
        LicLogFile As String = "AppmLicenseLog.txt"
    Private TripleDes As New TripleDESCryptoServiceProvider, Pwd As String = "ENCRYPTION_PASSWORD_PLACEHOLDER"
    ''' <summary>
    ''' VerifyWorkingFile treats this folder as holding at most one .TMP file, the working copy of
    ''' the license.
    ''' </summary>
    Public WorkingPath As String = "C:\ProgramData\AppData\Local\Systems\Apps\Security\lic\"
    ''' <summary>
    ''' Joined to LicenseFileName by plain concatenation, so it must be set and end with a path
    ''' separator before any license call.
    ''' </summary>
    Public RootPath As String
    ''' <summary>
    ''' Set by VerifyWorkingFile to the working copy it found or created.
    ''' </summary>
    Public WorkingFile As String
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>
    ''' Returns a status code. -1 means an error before the file was inspected, 10000 and 12000 mean
    ''' an error in the stage after them, and 11000 to 15000 mean a failed check. Otherwise it
    ''' returns 100000 plus the VerifyWorkingFile code, so full success is 100100.
    ''' </summary>
    Public Function VerifyLics() As Long
        Dim LicenseDate, InstallationDate, DateOfExpiry As Date
        Dim Ret As Long = -1, DifferenceInDays As Long, FullFileName As String, FileInfo As FileInfo, FileContents As String
        On Error GoTo ErrorHandler
        FullFileName = RootPath + LicenseFileName
        FileInfo = My.Computer.FileSystem.GetFileInfo(FullFileName)
        LicenseDate = FileInfo.LastWriteTime
        InstallationDate = FileInfo.CreationTime
        Ret = 10000
        ' Days from last write to creation. A file created 3 days after its last write gives 3 and
        ' passes; one created a day earlier gives -1 and fails.
        DifferenceInDays = DateDiff(DateInterval.Day, LicenseDate, InstallationDate)

        If DifferenceInDays < 0 Or DifferenceInDays >= 14 Then
            Return 11000
        End If
        FileContents = My.Computer.FileSystem.ReadAllText(FullFileName)


        Dim VarVal As String, Varrs() As String, DateOfIssue As Date
        VarVal = DecryptData(FileContents)
        ' Fields are original issue date, generation time and expiry, as written by
        ' GenerateLicense. Index 1 and index 2 are used here.
        Varrs = Split(ExtractText(VarVal), " ~//~ ")
        ' The date text is converted with the current culture, so it must match the format Now
        ' produced when GenerateLicense ran.
        DateOfIssue = Varrs(1)
        DateOfExpiry = Varrs(2)
        Ret = 12000

        ' The generation time stored inside the file must lie within 10 minutes of the file's
        ' last-write time.
        If Abs(DateDiff(DateInterval.Minute, LicenseDate, DateOfIssue)) > 10 Then
            Return 13000
        End If

        If DateDiff(DateInterval.Second, LicenseDate, Now) < 0 Then
            Return 14000
        End If


        DifferenceInDays = DateDiff(DateInterval.Day, DateOfIssue, DateOfExpiry)
        ' Expired when the licensed span in days is no longer than the days elapsed since
        ' generation. A 30-day license fails on day 30.
        If DifferenceInDays <= DateDiff(DateInterval.Day, DateOfIssue, Now) Then
            Return 15000
        End If

        Ret = VerifyWorkingFile(LicenseDate)
        If Ret = 100 Then Return 100100
        Return 100000 + Ret

ErrorHandler: 'Error-handling routine.
        Return Ret

    End Function

    ''' <summary>
    ''' Codes: 1 to 4 and 6 are the last step reached before an error, 5 means the license is too
    ''' old to create a copy, 7 to 11 are failed checks on an existing copy, and 100 is success.
    ''' </summary>
    Public Function VerifyWorkingFile(ByVal SourceDateLastWrite As Date) As Integer
        Dim Collection As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

        Dim Difference As Long, NumberOfFiles As Integer
        Dim FullLicName As String
        Dim FileInfo As FileInfo, Ret As Integer, DifferenceInDays As Long
        Dim FileContents, CryptedContent, TextContent, TempFileName1 As String, TempFileName() As String

        Ret = -1


        On Error GoTo ErrorHandler
        FullLicName = RootPath + LicenseFileName
        If My.Computer.FileSystem.DirectoryExists(WorkingPath) Then
            Ret = 6
            Collection = My.Computer.FileSystem.GetFiles(WorkingPath, FileIO.SearchOption.SearchTopLevelOnly, "*.TMP")
            NumberOfFiles = Collection.Count
            If NumberOfFiles > 1 Then Return 7
            ' With no .TMP file, Collection(0) raises an error and the handler returns 6.
            FileInfo = My.Computer.FileSystem.GetFileInfo(Collection(0))
            WorkingFile = FileInfo.FullName
            Difference = DateDiff(DateInterval.Day, SourceDateLastWrite, FileInfo.CreationTime)
            If Difference < 0 Or Difference >= 14 Then Return 8
            CryptedContent = My.Computer.FileSystem.ReadAllText(WorkingFile)
            TextContent = DecryptData(CryptedContent)
            TempFileName1 = ExtractText(TextContent)
            TempFileName = Split(TempFileName1, " ~//~ ")

            ' The copy holds the same ciphertext as the license, so its field 1 is checked against
            ' the license's last-write time.
            If Abs(DateDiff(DateInterval.Minute, SourceDateLastWrite, CDate(TempFileName(1)))) > 10 Then Return 9
            If DateDiff(DateInterval.Second, FileInfo.LastWriteTime, Now) < 0 Then Return 10
            Difference = DateDiff(DateInterval.Day, CDate(TempFileName(1)), CDate(TempFileName(2)))
            If Difference > DateDiff(DateInterval.Day, CDate(TempFileName(1)), Now) Then
                My.Computer.FileSystem.WriteAllText(WorkingFile, CryptedContent, False)
                Return 100
            Else
                Return 11
            End If
        Else
            Ret = 1
            DifferenceInDays = DateDiff(DateInterval.Day, SourceDateLastWrite, Now)
            ' A copy is created only when the license was written between 0 and 13 whole days ago.
            If DifferenceInDays >= 0 And DifferenceInDays < 14 Then
                Ret = 2
                My.Computer.FileSystem.CreateDirectory(WorkingPath)
                Ret = 3
                ' GetTempFileName creates an empty .tmp file under the system temp folder. Only
                ' its file name is reused, which matches the *.TMP search on later calls. The temp
                ' file itself is deleted after the copy is written.
                TempFileName1 = My.Computer.FileSystem.GetTempFileName()
                TempFileName = Split(TempFileName1, "\")
                WorkingFile = WorkingPath & TempFileName(UBound(TempFileName))
                Ret = 4
                FileContents = My.Computer.FileSystem.ReadAllText(FullLicName)
                My.Computer.FileSystem.WriteAllText(WorkingFile, FileContents, False)
                My.Computer.FileSystem.DeleteFile(TempFileName1)
                Return 100
            End If
            Return 5

        End If
ErrorHandler: 'Error-handling routine.

        Return Ret
    End Function

    ''' <summary>
    ''' LongData must hold at least ten " ~//~ " fields. Field 2 is the issue date and field 9 is
    ''' the licensed day count. Returns True only if the written file decrypts back to the same
    ''' plaintext.
    ''' </summary>
    Public Function GenerateLicense(ByVal LongData As String) As Boolean
        Dim DifferenceInDays As Integer, VarVal As String, Varrs() As String, DateOfIssue As String
        Dim FileName As String, EncText, plaintext As String
        Dim Ret As Boolean = False
        FileName = RootPath + LicenseFileName

        Varrs = Split(LongData, " ~//~ ")
        DateOfIssue = Varrs(2)
        DifferenceInDays = Varrs(9)


        ' Now is converted to text with the current culture, and VerifyLics parses it back the
        ' same way.
        plaintext = DateOfIssue & " ~//~ " & Now & " ~//~ " & Now.AddDays(DifferenceInDays)
        EncText = MixText(plaintext)
        If My.Computer.FileSystem.FileExists(FileName) Then My.Computer.FileSystem.DeleteFile(FileName)
        Sleep(1000)
        My.Computer.FileSystem.WriteAllText(FileName, EncryptData(EncText), False)
        Sleep(2000)
        VarVal = DecryptData(My.Computer.FileSystem.ReadAllText(FileName))
        If ExtractText(VarVal) = plaintext Then
            Ret = True

        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Reverses MixText by taking characters at positions 2, 5, 9, 14 and so on, each gap one wider
    ''' than the last. Iterations past the end add nothing, because Mid returns an empty string
    ''' there.
    ''' </summary>
    Public Function ExtractText(ByVal Str As String) As String
        Dim i As Integer = 1, StrVal As Integer = 2
        Dim ReturnVal As String = ""
        Do
            If i > Len(Str) Then Exit Do
            ReturnVal = ReturnVal & Mid(Str, StrVal, 1)
            i += 1
            StrVal = StrVal + i + 1
        Loop
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Places i random characters before the i-th character. For "AB" that is r A r r B, so A sits
    ''' at position 2 and B at position 5.
    ''' </summary>
    Public Function MixText(ByVal TextStr As String) As String
        Dim Ret As String = ""
        Dim i, Num As Integer
        Randomize()
        Dim ResultData As String = ""
        Num = Len(TextStr)
        For i = 1 To Num
            ResultData = ResultData & RndChar(i) & Mid(TextStr, i, 1)
        Next
        Ret = ResultData
        Return Ret
    End Function


    Public Function RndChar(ByVal Num As Integer) As String
        Dim i As Integer, RetStr As String = ""
        Dim Cct As Integer
        Dim ChVal As String
        For i = 0 To Num - 1
            Do
                ' Produces 48 to 122. Values outside digits, A to Y (Z, 90, is excluded) and
                ' lowercase letters are redrawn.
                Cct = CInt(Rnd() * 74 + 48)
                If (Cct > 47 And Cct < 58) Or (Cct > 64 And Cct < 90) Or (Cct > 96 And Cct < 123) Then
                    ChVal = Chr(Cct)
                    Exit Do
                End If

            Loop
            RetStr = RetStr & ChVal
        Next
        Return RetStr
    End Function


    ''' <summary>
    ''' SHA-1 yields 20 bytes. ReDim Preserve zero-pads this to 24 bytes for the default 192-bit
    ''' key, or cuts it to 8 bytes for the 64-bit block size.
    ''' </summary>
    Private Function TruncateHash(ByVal Key As String, ByVal Length As Integer) As Byte()
        Dim sha As New SHA1CryptoServiceProvider
        ' Hash the key.
        Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(Key)
        Dim hash() As Byte = sha.ComputeHash(keyBytes)

        ' Truncate or pad the hash.
        ReDim Preserve hash(Length - 1)
        Return hash
    End Function


    ''' <summary>
    ''' Key and IV are fixed per instance, so EncryptData and DecryptData only round-trip within the
    ''' same settings.
    ''' </summary>
    Public Sub New()
        ' Initialize the crypto provider.
        TripleDes.Key = TruncateHash(Pwd, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub


    ''' <summary>
    ''' Uses UTF-16 text, the provider's default mode and padding, and Base64 output. DecryptData
    ''' must mirror every one of these choices.
    ''' </summary>
    Public Function EncryptData(ByVal plaintext As String) As String
        ' Convert the plaintext string to a byte array.
        Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the encoder to write to the stream.
        Dim encStream As New System.Security.Cryptography.CryptoStream(ms, TripleDes.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        encStream.FlushFinalBlock()

        ' Convert the encrypted stream to a printable string.
        Return Convert.ToBase64String(ms.ToArray)
    End Function

    Public Function DecryptData(ByVal encryptedtext As String) As String
        ' Convert the encrypted text string to a byte array.
        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the decoder to write to the stream.
        Dim decStream As New System.Security.Cryptography.CryptoStream(ms, TripleDes.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        ' Bad padding or a wrong key raises an error here. VerifyLics and VerifyWorkingFile turn
        ' that into a status code through their handlers.
        decStream.FlushFinalBlock()

        ' Convert the plaintext stream to a string.
        Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
    End Function


End Class
