Imports System.IO
Imports System.Management
Imports System.Text
Imports System.Security.Cryptography
Public Class RegistrationClass
    ''' <summary>
    ''' Base folder set by IsMainValid. IsKeyValid also builds its temp file name from it, so
    ''' IsMainValid must run first on the same instance.
    ''' </summary>
    Private path As String
    ''' <summary>
    ''' Drive letter set by each public method before GetProdID runs. GetDriveVolumeNumber reads
    ''' this field instead of its own argument.
    ''' </summary>
    Private Drivel As String

    ''' <summary>
    ''' Builds the machine-bound id from pid, then the drive volume serial, then the disk serial
    ''' tail, with all spaces stripped. For example, pid "AB 1", volume serial "123456" and disk
    ''' tail "2345" give "AB11234562345".
    ''' </summary>
    Private Function GetProdID(pid) As String
        Dim p_id As String = pid
        Dim v_num As String = GetDriveVolumeNumber()
        'Remove all blanks
        Dim h_num As String
        Dim tmp_prod_id As String
        Dim res_prod_id As String

        ' GetHDD returns only the tail of the serial, at most four characters.
        h_num = GetHDD("Win32_DiskDrive", "SerialNumber")
        tmp_prod_id = Trim(p_id) & Trim(v_num) & RemoveAllSpaces(h_num)

        res_prod_id = RemoveAllSpaces(tmp_prod_id)

        GetProdID = res_prod_id

    End Function
    Private Function GetHDD(ByVal wmiclass As String,
    ByVal wmiproperty As String) As String

        Dim mng As ManagementClass
        Dim col As ManagementObjectCollection
        Dim res As String
        Dim res_HDD As String
        Dim res_HD As String
        Dim obj As ManagementObject
        Dim e As Exception

        res_HD = ""
        res_HDD = ""
        res = ""

        mng = New ManagementClass(wmiclass)
        col = mng.GetInstances

        ' Reads the property from the first instance only. An exception, including one from a
        ' missing or null value, leaves res_HDD empty and sends control to the fallback below.
        For Each obj In col

            If res_HDD = "" Then
                Try
                    res_HDD = obj.Item(wmiproperty).ToString
                    Exit For
                Catch e
                    res_HDD = ""
                    Exit For
                End Try
            End If

        Next

        'try in alternative way
        If res_HDD = "" Then
            ' The fallback also reads only the first instance. If it fails too, the fixed tail
            ' "AAAA" is used so the id still has a disk part.
            mng = New ManagementClass("win32_physicalmedia")
            col = mng.GetInstances
            Dim e1 As Exception

            For Each obj In col
                Try
                    res_HD = obj.Item("SerialNumber").ToString
                    Exit For
                Catch e1
                    res_HD = ""
                End Try
                Exit For
            Next

            If res_HD = "" Then
                res = "AAAA"
            Else
                ' Keeps the last four characters, so "WD-ABC12345" becomes "2345"; shorter serials
                ' are kept whole.
                If res_HD.Length > 4 Then res = res_HD.Substring(res_HD.Length - 4) Else res = res_HD
            End If
            Return res

        Else
            If res_HDD.Length > 4 Then res = res_HDD.Substring(res_HDD.Length - 4) Else res = res_HDD
            Return res

        End If


    End Function
    Private Function GetDriveVolumeNumber(Optional DriveLetter As String = "") As String
        ' The optional argument is always replaced by Drivel, so callers choose the drive by
        ' setting that field.
        DriveLetter = Drivel

        Dim oFS As Object
        Dim oDrv As Object
        Dim Result As Object
        oFS = CreateObject("Scripting.FileSystemObject")
        oDrv = oFS.GetDrive(DriveLetter)

        ' This is a late-bound FileSystemObject call. A ready drive gives its absolute serial as
        ' decimal text, while a drive that is not ready yields "-1", which then becomes part of
        ' the product id.
        If oDrv.IsReady Then
            Result = Math.Abs(oDrv.SerialNumber)
        Else
            Result = -1 'Unable to open drive ready.
        End If

        oDrv = Nothing
        oFS = Nothing

        Return CType(Result, String)
    End Function

    ''' <summary>
    ''' Opens the file in append mode, so repeated calls on one file keep adding text. The callers
    ''' delete the temp file after hashing so that each check starts from no file.
    ''' </summary>
    Private Function writefile1(ByVal filename As String, ByVal contents As String)
        Dim append As Boolean = True
        Dim objWriter As New System.IO.StreamWriter(filename, append, System.Text.Encoding.Default)
        objWriter.Write(contents)
        objWriter.Close()
        Return (0)
    End Function

    Private Function RemoveAllSpaces(InputString As String) As String

        RemoveAllSpaces = Replace(InputString, " ", "")

    End Function
    ''' <summary>
    ''' Derives one number from the key characters and adds it to every character code of Plain. It
    ''' then joins the sums as decimal digits and re-reads them two digits at a time, each pair plus
    ''' 100 becoming one output character.
    ''' </summary>
    Private Function Encrypt(ByVal Plain As String, ByVal sEncKey As String, filename As String) As String

        '
        ' Encrypt a string & Return a single string of encrypion characters
        ' generated from the plain and encrypion key
        '
        ' There is no length limit on encrypt plain text
        ' or the encryption key
        '
        Dim I As Integer, iKey As Int64, sKey As String
        Dim iPlain As Integer, sPlain As String
        Dim iEncry As Integer, sEncry As String, sTemp As String
        Dim sAns As String, sAll As String, sBet As String

        sAns = ""

        ' Any runtime error, including the one raised below, jumps to L0, which shows message
        ' boxes and leaves the function without assigning a result.
        On Error GoTo L0
        sAll = ""
        sBet = ""
        sTemp = ""

        If sEncKey = "" Then
            sEncKey = "ENC_KEY_PLACEHOLDER"
        End If

        ' Work out the Key
        Dim iValue(Len(sEncKey)) As Int64
        ' The first character code seeds iKey, and each later code is added or subtracted
        ' depending on its size against iKey and the previous code. The checks run in sequence on
        ' the updated iKey, so several can fire: for a key "AB" (65, 66) the third check gives 131
        ' and then the fourth gives 197.
        For I = 1 To Len(sEncKey)
            sKey = Mid(sEncKey, I, 1)
            iValue(I) = AscW(sKey)
            If I = 1 Then
                iKey = iValue(I)
            Else
                ' adding numbers based on positive or negative, more you make logic the much more complicated to find
                ' the encrypted code at ro crack the logic 
                If ((I >= 2) And ((iKey - iValue(I)) >= 0) And (iValue(I) <= iValue(I - 1))) Then
                    iKey = iKey - iValue(I)
                End If
                If ((I >= 2) And ((iKey - iValue(I)) >= 0) And (iValue(I) <= iValue(I - 1))) Then
                    iKey = iKey - iValue(I)
                End If
                If ((I >= 2) And iValue(I) >= iKey And iValue(I) >= iValue(I - 1)) Then
                    iKey = iKey + iValue(I)
                End If
                If (I >= 2) And iValue(I) < iKey And iValue(I) >= iValue(I - 1) Then
                    iKey = iKey + iValue(I)
                End If
            End If
        Next

        ' Encryption Routine
        For I = 1 To Len(Plain)
            sPlain = Mid(Plain, I, 1)
            iPlain = AscW(sPlain)
            iEncry = iPlain + iKey
            ' Sums below 100 get a leading "0", so each sum holds at least three digits. With iKey
            ' 197, the characters "12" (49, 50) give "246 247 ".
            If (iEncry > 99) Then sTemp = sTemp & AscW(sPlain) + iKey & " "
            If (iEncry < 100) Then sTemp = sTemp & "0" & AscW(sPlain) + iKey & " "

        Next I
        '
        ' Remove extra spaces
        '
        sAll = sTemp
        sAll = Trim$(sAll)
        ' The first two digits form the first output character; for "246247" that is 24, giving
        ' ChrW(124).
        iEncry = CInt(Mid$(sAll, 1, 2))
        sEncry = ChrW(iEncry + 100)

        If Len(iEncry) >= 2 Then
            sBet = Str$(iEncry)
        End If
        If Len(iEncry) = 1 Then
            sBet = "0" & Trim$(Str$(iEncry))
        End If

        sAns = sEncry
        ' Continues with pairs from the third digit on, so 62 and 47 give ChrW(162) and ChrW(147).
        ' With an odd digit count, the last Mid returns a single digit.
        For I = 3 To Len(RemoveAllSpaces(sAll)) Step 2
            iEncry = CInt(Mid$(RemoveAllSpaces(sAll), I, 2))
            sEncry = ChrW(iEncry + 100)
            If I = Len(sAll) Then
                sBet = Str$(iEncry)
            Else
                If Len(iEncry) = 2 Then
                    sBet = Str$(iEncry)
                End If
                ' by default it's treated as +ve
                ' to handle negative numbers add logic like if it's negative number add code 
                If (Len(Trim$(Str$(iEncry))) = 1) Then
                    sBet = "0" & Trim$(Str$(iEncry))
                    If Left(Trim$(Str$(iEncry)), 1) = "-" Then
                        Err.Raise(20000, , "Unexpected Error")
                    End If
                End If
            End If

            ' Only characters from this loop reach the file, each written as its decimal code. In
            ' the example the file holds "162147", without the first pair.
            writefile1(filename, AscW(sEncry))
            sAns = sAns & sEncry
        Next I

        Encrypt = sAns
        Exit Function
L0:
        MsgBox("Error description: " & Err.Description)
        MsgBox("Error source: " & Err.Source)
        MsgBox("Error Number: " & Err.Number)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the MD5 of the whole file as 32 lowercase hex characters.
    ''' </summary>
    Private Function MD5CalcFile(filepath As String) As String
        Using reader As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
                Dim hash() As Byte = md5.ComputeHash(reader)
                Return ByteArrayToString(hash)
            End Using
        End Using
    End Function

    Private Function ByteArrayToString(
    ByVal arrInput() As Byte) As String

        Dim sb As New System.Text.StringBuilder(arrInput.Length * 2)
        For i As Integer = 0 To arrInput.Length - 1
            ' X2 gives two hex digits per byte with a leading zero, so 10 becomes "0A" before
            ' lowering.
            sb.Append(arrInput(i).ToString("X2")) 'hex format
        Next
        Return sb.ToString().ToLower
    End Function

    ''' <summary>
    ''' Returns True only when the stored pass file has the same MD5 as a freshly written temp file
    ''' built from the same pid and drive. A missing pass file gives False without touching the
    ''' hardware.
    ''' </summary>
    Public Function IsMainValid(pid As String, path1 As String, ByVal driveLetter As String) As Boolean
        path = path1
        Dim path_pass = path & "\user\PassFile.enc"
        Drivel = driveLetter
        If System.IO.File.Exists(path_pass) = True Then
            Dim hash_file As String
            Dim hash_new As String
            hash_file = MD5CalcFile(path_pass)
            Dim prod_id As String = GetProdID(pid).ToString
            Encrypt(prod_id, "ENC_KEY_PLACEHOLDER", path & "temp.enc")
            hash_new = MD5CalcFile(path & "temp.enc")
            ' Deleted right after hashing because writefile1 appends, and a leftover file would
            ' change the next hash.
            Kill(path & "temp.enc")

            If (UCase(hash_file) = UCase(hash_new)) Then
                IsMainValid = True
            Else
                IsMainValid = False
            End If
        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' Returns True when key, after trimming, matches the MD5 hex of the temp file written for this
    ''' pid and drive, ignoring case.
    ''' </summary>
    Public Function IsKeyValid(key As String, pid As String, ByVal driveLetter As String) As Boolean
        Drivel = driveLetter
        Dim prod_id As String = GetProdID(pid).ToString
        Encrypt(prod_id, "ENC_KEY_PLACEHOLDER", path & "temp.enc")
        Dim hash_new As String = MD5CalcFile(path & "temp.enc")
        Dim hash_key As String = Trim(key)
        Kill(path & "temp.enc")
        If (UCase(hash_key) = UCase(hash_new)) Then
            IsKeyValid = True
        Else
            IsKeyValid = False
        End If
    End Function

    Public Function WritePassFile(pid As String, path As String, ByVal driveLetter As String) As Boolean
        Drivel = driveLetter
        Dim prod_id As String = GetProdID(pid).ToString
        Encrypt(prod_id, "ENC_KEY_PLACEHOLDER", path & "\user\PassFile.enc")
        Return True

    End Function


End Class
