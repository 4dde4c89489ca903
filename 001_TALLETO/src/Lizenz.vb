Imports SelfHostedWcf
Imports System.Security.Cryptography
Imports System.Net
Imports System.Globalization
Imports System.Numerics

Public Module Lizenz

    Public Enum LicenseMode
        standard = 0
        company = 1
    End Enum

    ''' <summary>
    ''' Prefixed to every identity string before hashing, so the same machine or company data yields
    ''' a different hash for a different application prefix.
    ''' </summary>
    Private CSBGapp As Object = "TALLETO"
    Private _expiredate As Date
    Private _timestamp As String
    Private _keyexist As Boolean = False
    ''' <summary>
    ''' These three reads run when the module is first used; CheckOffline rereads them each time so
    ''' values saved later through frmCustomer are picked up.
    ''' </summary>
    Dim strCompany As String = ReadParameter("COMPANY")
    Dim strCompanyName As String = ReadParameter("COMPANYNAME")
    Dim strLK As String = ReadParameter("LICENSEKEY")
    ''' <summary>
    ''' Twenty feature flags, indices 0 to 19, filled from the key bits by CheckOffline or
    ''' Initialize; the Features enum names only some indices.
    ''' </summary>
    Private _feature(19) As Boolean
    ''' <summary>
    ''' Set True only when a key's first eight hex characters match the identity hash; Licensed
    ''' requires it, TestLicense does not.
    ''' </summary>
    Private _isvalid As Boolean = False

    ReadOnly Property KeyExist() As Boolean
        Get
            Return _keyexist
        End Get
    End Property

    ''' <summary>
    ''' Messages are chosen in priority order: full license, test license, then whether a key was
    ''' entered at all.
    ''' </summary>
    ReadOnly Property LicenseText As String
        Get
            If Licensed Then
                Return "Lizenz für: " & strCompanyName & " bis " & ExpireDate.ToShortDateString
            ElseIf TestLicense Then
                Return "TEST-Lizenz für: " & strCompanyName & " bis " & ExpireDate.ToShortDateString
            Else
                If strLK <> "" Then
                    Return "Lizenzschlüssel " & strLK & " ist nicht gültig!"
                Else
                    Return "KEINE LIZENZ! Bitte geben Sie den Aktivierungsschlüssel ein."
                End If
            End If
        End Get
    End Property

    ReadOnly Property Licensed As Boolean
        Get
            ' A full license needs the Licensed flag plus either the unlimited flag or an expiry
            ' date still in the future. With no key evaluated all flags are False and ExpireDate
            ' is Date.MinValue, so this returns False.
            If (Feature(Features.UnlimitedRunTime) Or ExpireDate.Subtract(Now).TotalSeconds > 0) _
                And Feature(Features.Licensed) Then

                If _isvalid Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same time check as Licensed but with the Licensed flag clear.
    ''' </summary>
    ReadOnly Property TestLicense As Boolean
        Get
            If (Feature(Features.UnlimitedRunTime) Or ExpireDate.Subtract(Now).TotalSeconds > 0) _
                And Not Feature(Features.Licensed) Then

                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Enum Features As Integer
        UnlimitedRunTime = 0
        Licensed = 1
        CGA = 3
        TrialLicense = 19
    End Enum
    ReadOnly Property Feature(ByVal featureID As Features) As Boolean
        Get
            ' The range test guards the array index, and AndAlso skips the lookup when it fails,
            ' so an undefined ID returns False instead of throwing.
            Return ((CInt(featureID) < 20) And (CInt(featureID) > -1)) AndAlso _feature(CInt(featureID))
        End Get
    End Property

    ReadOnly Property ExpireDate() As Date
        Get
            Return _expiredate
        End Get
    End Property

    Sub CheckOffline()
        ' A stored company name selects the mode held in COMPANY; if that does not yield a full
        ' license, the standard machine-bound check is tried, and on success the in-memory company
        ' name is blanked so LicenseText shows none.
        If (Not String.IsNullOrEmpty(strCompanyName)) Then
            CheckOffline(CType(CInt(strCompany), LicenseMode))
        Else
            CheckOffline(LicenseMode.standard)
        End If
        If Not Licensed Then
            CheckOffline(LicenseMode.standard)
            If Licensed Then
                strCompanyName = ""
            End If
        End If
    End Sub

    Sub CheckOffline(ByVal pLicenseMode As LicenseMode)
        Try

            strCompany = ReadParameter("COMPANY")
            strCompanyName = ReadParameter("COMPANYNAME")
            strLK = ReadParameter("LICENSEKEY")

            Dim pID As String, iD As BigInteger, hashCSBG As String
            Dim enc As String, enc2 As String, ld() As Integer
            Dim hashbigCSBG As BigInteger
            Dim lst As String, lk As String, langst As BigInteger
            Dim verschluesselt As BigInteger
            Dim datumÜ As String, datumDQ As String, datum As Integer
            Dim NN As BigInteger

            ' An empty key leaves _keyexist unchanged and marks the license invalid.
            If Not String.IsNullOrEmpty(strLK) Then
                _keyexist = Not String.IsNullOrEmpty(strLK)
                If (pLicenseMode = LicenseMode.standard) Then
                    ' Standard mode binds the key to this machine through PCID; company mode below
                    ' uses nested MD5 hashes of company code and name instead, so PCID is not part
                    ' of that identity.
                    pID = CSBGapp & PCID & strCompany
                ElseIf (pLicenseMode = LicenseMode.company) Then
                    If String.IsNullOrEmpty(strCompanyName) Then
                        _isvalid = False
                        Exit Sub
                    End If
                    pID = CSBGapp & MD5StringHash(MD5StringHash(strCompany) + MD5StringHash(strCompanyName)) & strCompany
                End If

                hashCSBG = MD5StringHash(pID)
                hashbigCSBG = BigInteger.Abs(BigInteger.Parse(hashCSBG, NumberStyles.HexNumber))
                'Key prüfen
                If strLK.Substring(0, 8) = hashCSBG.Substring(0, 8) Then 'Lizenz ist gültig
                    _isvalid = True
                    verschluesselt = BigInteger.Parse(strLK, NumberStyles.HexNumber)

                    iD = BigInteger.Parse(hashCSBG, NumberStyles.HexNumber)
                    lst = hashCSBG.Substring(14)
                    langst = BigInteger.Parse(lst, NumberStyles.HexNumber)
                    lk = strLK.Substring(14)
                    NN = BigInteger.Parse(lk, NumberStyles.HexNumber)

                    ' IntToBin gives the binary digits of each value's magnitude; flag i is set
                    ' when the two strings differ at index 31 + i, so the flags are the XOR of
                    ' hash and key bits.
                    enc = IntToBin(iD)
                    enc2 = IntToBin(verschluesselt)

                    For i = 0 To 19
                        _feature(i) = Not String.Compare(enc.Substring(31 + i, 1), enc2.Substring(31 + i, 1)) = 0
                    Next

                    ld = New Integer(7) {}

                    ' Because i is also incremented in the body, the loop runs for i = 0, 2, 4, 6,
                    ' each time XORing one hex byte of hash and key and splitting it into two
                    ' digits. Example: hash "3A" and key "1B" give 0x21, so ld(i) = 2 and ld(i +
                    ' 1) = 1.
                    For i = 0 To 7
                        datumÜ = hashCSBG.Substring(i + 12 + 12, 2)
                        datumDQ = strLK.Substring(i + 12 + 12, 2)
                        datum = Integer.Parse(datumÜ, NumberStyles.HexNumber) Xor Integer.Parse(datumDQ, NumberStyles.HexNumber)
                        ld(i) = datum >> 4
                        ld(i + 1) = datum And 15
                        i = i + 1
                    Next
                    ' The eight digits form dd.MM.yyyy; a nibble above 9 prints as two digits, and
                    ' together with an impossible date this makes ParseExact throw into the Catch.
                    _timestamp = "" + ld(0).ToString() + ld(1).ToString() + "." + ld(2).ToString() + ld(3).ToString() + "." + ld(4).ToString() + ld(5).ToString() + ld(6).ToString() + ld(7).ToString()
                    Dim _Date As New Date()
                    _Date = Date.ParseExact(_timestamp, "dd.MM.yyyy", CultureInfo.InvariantCulture)
                    _expiredate = _Date

                Else
                    _isvalid = False
                End If
            Else
                _isvalid = False
            End If
        Catch ex As Exception
            ' Any exception, such as a key too short for the Substring calls or a non-hex
            ' character, is logged and leaves the license invalid.
            LogEntry("Exception LK check", LogTypes.LogTypeError, "", ex.Message)
            _isvalid = False
        End Try
    End Sub

    Sub Initialize(response As String)

        ' Unlike CheckOffline, this always uses the standard machine-bound identity, and it has no
        ' Try, so parse errors reach the caller.
        Dim pID As String = CSBGapp & PCID & strCompany
        Dim downloader As New WebClient
        Dim localFeature(19) As Boolean

        For i = 0 To 19
            localFeature(i) = False
        Next

        Dim hashCSBG = MD5StringHash(pID)
        Dim hashbigCSBG = BigInteger.Abs(BigInteger.Parse(hashCSBG, NumberStyles.HexNumber))


        If IsNothing(response) Then
            _isvalid = False
            Exit Sub
        End If

        ' A response of eight characters or fewer changes nothing, keeping whatever state an
        ' earlier check produced.
        If response.Length < 9 Then

        ElseIf response.Substring(0, 8) = hashCSBG.Substring(0, 8) Then 'Lizenz ist gültig
            Dim verschluesselt As BigInteger
            _isvalid = True

            verschluesselt = BigInteger.Parse(response, NumberStyles.HexNumber)
            Dim iD = BigInteger.Parse(hashCSBG, NumberStyles.HexNumber)
            Dim lst = hashCSBG.Substring(14)
            Dim langst = BigInteger.Parse(lst, NumberStyles.HexNumber)
            Dim lk = response.Substring(14)
            Dim NN = BigInteger.Parse(lk, NumberStyles.HexNumber)

            Dim enc = IntToBin(iD)
            Dim enc2 = IntToBin(verschluesselt)
            ' The start index is shifted by the hash's binary length, so flag i is always read at
            ' bit 95 - i counted from the least significant end. Example: a 125-digit string gives
            ' Differenz 2 and start 29.
            Dim Differenz As Integer = 127 - enc.Length
            Dim start As Integer = 31 - Differenz

            For i = 0 To 19

                _feature(i) = Not String.Compare(enc.Substring(start + i, 1), enc2.Substring(start + i, 1)) = 0

            Next

            Dim ld(7) As Integer
            Dim datumÜ As String
            Dim datumUe As Integer
            Dim datumDQ As String
            Dim datumDQInt As Integer, datum As Integer

            For i = 0 To 7
                datumÜ = hashCSBG.Substring(i + 12 + 12, 2)
                datumUe = Integer.Parse(datumÜ, NumberStyles.HexNumber)
                datumDQ = response.Substring(i + 12 + 12, 2)
                datumDQInt = Integer.Parse(datumDQ, NumberStyles.HexNumber)
                datum = datumUe Xor datumDQInt
                ld(i) = datum >> 4
                ld(i + 1) = datum And 15
                i = i + 1
            Next

            _timestamp = "" + ld(0).ToString() + ld(1).ToString() + "." + ld(2).ToString() + ld(3).ToString() + "." + ld(4).ToString() + ld(5).ToString() + ld(6).ToString() + ld(7).ToString()
            Dim _Date As New Date()
            _Date = Date.ParseExact(_timestamp, "dd.MM.yyyy", CultureInfo.InvariantCulture)
            _expiredate = _Date


        Else
            _isvalid = False
        End If
    End Sub

    'conversion function to BinInt (BigInteger) to string Int__Dez_Bin
    Private Function IntToBin(ByVal IntegerNumber As BigInteger) As String

        ' Remainders are prepended, so 6 gives "110"; the Do loop runs at least once, so 0 gives
        ' "0", and Abs with truncating division yields the magnitude's digits for negatives.
        Dim BinInt As String = String.Empty
        Dim Rest As BigInteger
        Do
            Rest = BigInteger.Abs(IntegerNumber Mod 2)
            BinInt = String.Concat(Rest.ToString(), BinInt)
            IntegerNumber = BigInteger.Divide(IntegerNumber, 2)
        Loop While IntegerNumber <> 0
        Return BinInt

    End Function

    'conversion function from BigInteger to string Bin_Dez_Int
    Private Function BinToInt(ByVal BinaryNumber As String) As BigInteger

        Dim BinLenght As Integer = Len(BinaryNumber)
        Dim IntNumber As BigInteger
        ' Each character is weighted by 2^(position from the right - 1), so "110" gives 0*1 + 1*2
        ' + 1*4 = 6.
        For Zahl = 1 To BinLenght
            IntNumber = BigInteger.Add(IntNumber, New BigInteger(Val(Mid(BinaryNumber, BinLenght - Zahl + 1, 1)) * Math.Pow(2, Zahl - 1)))
        Next

        Return IntNumber

    End Function
End Module
