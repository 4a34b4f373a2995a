Option Explicit On


Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Serialization
Imports Microsoft.Win32

''' <summary>
''' Keeps one product's license state in an encrypted file, checks product keys against a checksum
''' built from the product id, and counts down trial days. It also sends activation and deactivation
''' requests to the web service on a background thread. Most members reach the stored record through
''' the lazily loaded LicenseData property and save changes with
''' WriteHash(GetHashFromLicenseData(...)).
''' </summary>
Public Class Validator
    
#Region "Privates"
    Private _AppName As String = ""
    Private _hashFilePath As String = ""
    ''' <summary>
    ''' Set by GetLicenseStatus and RegisterProductKey; the public IsLicensed property does not read
    ''' it.
    ''' </summary>
    Private _IsLicensed As Boolean = False
    Private _licStoreType As LicenseStorageType = LicenseStorageType.PerMachine
    Private _ProdID As String
    ''' <summary>
    ''' The default trial length, and the calendar cap used by ParseTrialInfo. StartTrial can
    ''' overwrite it.
    ''' </summary>
    Private _trialDays As Integer = 30
    ''' <summary>
    ''' Used as the service address only when no URL has been set and a debugger is attached.
    ''' </summary>
    Private _activationServiceURLLocalHost As String = "http://localhost:8242/licensing/productactivation.asmx"
    ''' <summary>
    ''' Filled in by the failure paths of activation, deactivation and license loading. It is never
    ''' cleared on success.
    ''' </summary>
    Public LastErrorText As String = ""
#End Region

#Region "Constructors"
    Public Sub New(ByVal AppName As String, ByVal ProdID As Integer, ByVal SaltValue As String, Optional ByVal licStoreType As LicenseStorageType = LicenseStorageType.PerMachine, Optional ByVal HashFilePath As String = "")
        ' Only the digit count is checked, so 99999 passes and 100000 throws.
        If ProdID.ToString.Length > 5 Then Throw New Exception("The product id may not be greater than 5 digits in legth. i.e., 99999 would be the max value")
        Me._ProdID = ProdID.ToString
        Me._AppName = AppName
        If HashFilePath = "" Then
            ' GetHashFilePathForLicenseLocation reads _ProdID, so this must come after the
            ' assignment above. For product 123 stored per machine, the file is 123.hash in the
            ' current directory.
            HashFilePath = GetHashFilePathForLicenseLocation(licStoreType)
        End If
        Me._hashFilePath = HashFilePath
        Me._licStoreType = licStoreType

        ' The salt must be set before GetLicenseStatus decrypts the file. A Validator given a
        ' different salt cannot read a file written with another one, and loading then falls back
        ' to an empty record.
        Me.saltValue = SaltValue

        ' For a stored trial this runs ParseTrialInfo, which can rewrite the file during
        ' construction.
        GetLicenseStatus()

    End Sub
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Raised by both activation and deactivation from their worker thread, so handlers run off the
    ''' caller's thread.
    ''' </summary>
    Public Event ActivationComplete(ByVal result As Boolean, ByVal versboseText As String)
    Public Property TrialDays() As Integer
        Get
            Return Me._trialDays
        End Get
        Set(ByVal value As Integer)
            Me._trialDays = value
        End Set
    End Property
    ''' <summary>
    ''' -1 means the stored license is not a trial.
    ''' </summary>
    Public ReadOnly Property DaysLeft() As Integer
        Get
            If Me.IsTrial Then
                Return Me.LicenseData.DaysLeft
            Else
                Return -1
            End If
        End Get
    End Property
    Public ReadOnly Property IsTrial() As Boolean
        Get
            Return Me.LicenseData.TypeOfLicense = LicenseType.Trial
        End Get
    End Property
    ''' <summary>
    ''' Recomputed from LicenseData on every read. A record for another product id gives False, as
    ''' does any exception. An expired trial gives False, and a non-trial record gives True only
    ''' when its stored key passes IsValidKey.
    ''' </summary>
    Public ReadOnly Property IsLicensed() As Boolean
        Get
            Try
                If Me.LicenseData.ProductID <> CDbl(Me._ProdID) Then Return False
                If Me.LicenseData.TypeOfLicense = LicenseType.Trial Then
                    If Me.LicenseData.DaysLeft <= 0 Then Return False
                ElseIf Me.IsValidKey(Me.LicenseData.ProductKey) Then
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property
#End Region
#Region "Private Properties"
    Private _licenseData As LicenseData
    Public ReadOnly Property LicenseData() As LicenseData
        Get
            ' The record is loaded once per instance and cached. Later edits to the file, or
            ' DeleteHash, do not refresh it. RegisterProductKey, StartTrial and ParseTrialInfo
            ' change this same object before writing it.
            If Not Me._licenseData Is Nothing Then Return Me._licenseData
            If Me.HashFileExist() Then
                Me._licenseData = Me.GetLicenseDataFromHash()
            Else
                ' With no file yet, start from a new record for this product id.
                Me._licenseData = New LicenseData(CInt(Me._ProdID))
            End If
            Return Me._licenseData
        End Get

    End Property
#End Region
#Region "Public Functions"

    Private _activationServiceURL As String
    Public Property ActivationServiceURL() As String
        Get
            ' In Visual Basic, Nothing equals the empty string, so an unset URL also takes this
            ' branch.
            If Me._activationServiceURL = "" Then
                If Debugger.IsAttached Then
                    'Means we are running under a debugger
                    Return Me._activationServiceURLLocalHost
                Else
                    Return "http://www.licensing-host.example/licensing/productactivation.asmx"
                End If
            Else
                Return Me._activationServiceURL
            End If
        End Get
        Set(ByVal value As String)
            Me._activationServiceURL = value
        End Set
    End Property
    Public Sub ActivateProductKey(ByVal strKey As String)
        ' The key is only kept in memory here; it is not written to the license file.
        Me.LicenseData.ProductKey = strKey
        Dim th As New Threading.Thread(AddressOf BeginActivation)
        ' A background thread does not keep the process alive, so a request still running at exit
        ' is abandoned. The call returns at once, and the outcome arrives through
        ' ActivationComplete.
        th.IsBackground = True
        th.Start()

    End Sub
    Private Sub BeginActivation()
        Dim pas As AlbelioActivationService.ProductActivationService = Nothing
        ' Building the proxy and setting its URL sit in their own Try, so a setup failure is
        ' reported with its own message before any request is sent.
        Try
            pas = New AlbelioActivationService.ProductActivationService
            pas.Url = Me.ActivationServiceURL
        Catch ex As Exception
            Me.LastErrorText = "An error occurred creating the activation service: " & ex.Message & vbCrLf & ex.StackTrace
            RaiseEvent ActivationComplete(False, Me.LastErrorText)
            Exit Sub
        End Try
        Try
            ' The service answers with a string array. Element 0 must parse as a Boolean ("True"
            ' or "False") and element 1 is the message. A shorter array or any other text throws
            ' and is reported below as a failure.
            Dim arr() As String = pas.ActivateProduct(Me.LicenseData.ProductKey, GetActivationKey)
            RaiseEvent ActivationComplete(Boolean.Parse(arr(0)), arr(1))
        Catch ex As Exception
            Me.LastErrorText = "An error occurred attempting to activate: " & ex.Message & vbCrLf & ex.StackTrace
            RaiseEvent ActivationComplete(False, Me.LastErrorText)
        End Try

    End Sub
    Public Sub DeActivateProductKey(ByVal strKey As String)
        ' Deactivation reports through the same ActivationComplete event as activation.
        Me.LicenseData.ProductKey = strKey
        Dim th As New Threading.Thread(AddressOf BeginDeActivation)
        th.IsBackground = True
        th.Start()

    End Sub
    Private Sub BeginDeActivation()
        Dim pas As AlbelioActivationService.ProductActivationService = Nothing
        Try
            pas = New AlbelioActivationService.ProductActivationService
            pas.Url = Me.ActivationServiceURL
        Catch ex As Exception
            Me.LastErrorText = "An error occurred creating the activation service: " & ex.Message & vbCrLf & ex.StackTrace
            RaiseEvent ActivationComplete(False, Me.LastErrorText)
            Exit Sub
        End Try
        Try
            Dim arr() As String = pas.DeActivateProduct(Me.LicenseData.ProductKey, GetActivationKey)
            RaiseEvent ActivationComplete(Boolean.Parse(arr(0)), arr(1))
        Catch ex As Exception
            Me.LastErrorText = "An error occurred attempting to de-activate: " & ex.Message & vbCrLf & ex.StackTrace
            RaiseEvent ActivationComplete(False, Me.LastErrorText)
        End Try

    End Sub
    ''' <summary>
    ''' An empty or whitespace-only response is rejected before comparing. The comparison with the
    ''' computed response is exact and case-sensitive. The return type is undeclared, so the Boolean
    ''' comes back as Object.
    ''' </summary>
    Public Function IsChallengeResponseValid(ByVal challenge As String, ByVal response As String)
        If response.Trim = "" Then Return False
        If response = GetResponseFromChallenge(challenge) Then Return True
        Return False
    End Function
    Private Function GetResponseFromChallenge(ByVal challenge As String) As String
        ' The first three characters are set aside before reversing, so a challenge shorter than
        ' three characters throws. Example: "ABCDE" gives rest "ABC" and reversed "EDCBA", so the
        ' hashed text is "EDCBAABC".
        Dim rest As String = challenge.Substring(0, 3)
        Dim chArr() As Char = challenge.ToCharArray
        Array.Reverse(chArr)
        challenge = New String(chArr)
        Dim enc As New UTF8Encoding
        Dim bytechallange() As Byte = enc.GetBytes(challenge & rest)
        Dim md5p As New MD5CryptoServiceProvider
        ' MD5 yields 16 bytes, which Base64 turns into a 24-character string ending in "==".
        Dim bytMd5() As Byte = md5p.ComputeHash(bytechallange)
        Return Convert.ToBase64String(bytMd5)
    End Function
    Private Sub GetLicenseStatus()
        ' Exits without changes when there is no file or the file holds another product's record,
        ' leaving _IsLicensed False.
        If Not HashFileExist(Me._hashFilePath) Then Exit Sub
        If Me.LicenseData.ProductID <> CDbl(Me._ProdID) Then Exit Sub
        Select Case Me.LicenseData.TypeOfLicense
            Case LicenseType.Trial
                ' ParseTrialInfo updates the countdown and rewrites the file each time a Validator
                ' is constructed.
                ParseTrialInfo()
                If Me.LicenseData.DaysLeft <= 0 Then
                    Me._IsLicensed = False
                Else
                    Exit Sub
                End If
            Case Else
                If IsValidKey(Me.LicenseData.ProductKey) Then
                    Me._IsLicensed = True
                End If
        End Select
    End Sub
    Public Function RegisterProductKey(ByVal strKey As String, Optional ByVal StartTrialOnFailure As Boolean = True, Optional ByVal NumberOfDays As Integer = -1) As Boolean
        ' -1 means use the current TrialDays value.
        If NumberOfDays = -1 Then NumberOfDays = Me._trialDays
        If Not IsValidKey(strKey) Then
            ' StartTrial does nothing if a trial file already exists, so repeated failed
            ' registrations don't reset the countdown.
            If StartTrialOnFailure Then Me.StartTrial(NumberOfDays)
            Return False
        End If
        With Me.LicenseData
            ' The license type comes from characters 12 and 13 of the key, not from the caller.
            .TypeOfLicense = GetLicenseTypeFromKey(strKey)
            .RegistrationDate = Now
            ' A registered license gets a 25-year expiry window from now.
            .RegistrationExpireDate = Now.AddYears(25)
            .ProductKey = strKey
            .Application = Me._AppName
            .ProductID = CInt(Me._ProdID)

        End With

        Me.WriteHash(GetHashFromLicenseData(Me.LicenseData))

        Me._IsLicensed = True

        Return True
    End Function
    Public Sub StartTrial(Optional ByVal NumberOfDays As Integer = 30)
        Me._trialDays = NumberOfDays
        ' The day count is stored even when returning early here. An existing trial is kept as it
        ' is; any other stored record, including a registered license, is replaced by a fresh
        ' trial below.
        If Me.HashFileExist(Me._hashFilePath) AndAlso Me.LicenseData.TypeOfLicense = LicenseType.Trial Then Exit Sub
        With Me.LicenseData
            .DaysLeft = Me._trialDays
            .LastDate = Now
            .StartDate = Now
            .ProductKey = ""
            .ProductID = CInt(Me._ProdID)
            .Application = Me._AppName
            .TypeOfLicense = LicenseType.Trial
        End With

        Me.WriteHash(GetHashFromLicenseData(Me.LicenseData))
    End Sub
    Private Sub ParseTrialInfo()

        If Me.LicenseData.TypeOfLicense <> LicenseType.Trial Then Exit Sub

        ' DaysLeft drops by one for each distinct calendar date on which this runs, not for each
        ' elapsed day. A last run on Monday and the next on Thursday removes one day. Any date
        ' change counts, including one backwards.
        If Now.Date <> Me.LicenseData.LastDate.Date Then
            Me.LicenseData.DaysLeft -= 1
            Me.LicenseData.LastDate = Now
        End If
        ' Separately, the trial ends once whole days since StartDate reach _trialDays. When called
        ' from the constructor, _trialDays still holds 30, since TrialDays can only be set
        ' afterwards. With StartDate on the 1st, a run on the 31st gives DateDiff 30, so DaysLeft
        ' becomes 0.
        If DateDiff(DateInterval.Day, Me.LicenseData.StartDate, Now) >= Me._trialDays Then Me.LicenseData.DaysLeft = 0
        If Me.LicenseData.DaysLeft <= 0 Then Me._IsLicensed = False
        ' The record is rewritten on every call, even when nothing changed.
        Me.WriteHash(GetHashFromLicenseData(Me.LicenseData))
    End Sub
    Public Function GetLicenseTypeFromKey(ByVal strKey As String) As LicenseType
        ' Dashes and surrounding spaces are removed first, so grouped and ungrouped keys give the
        ' same result.
        strKey = strKey.ToUpper.Trim.Replace("-", "")
        ' Characters 12 and 13 of the normalised key are read as two hex digits. A key under 14
        ' characters throws here, outside the Try, without the wrapped message. "0F" gives 15,
        ' which is cast to LicenseType whether or not that value is a named member.
        Dim typeString As String = strKey.Substring(12, 2)
        Dim licType As LicenseType
        Try
            licType = CType(Convert.ToInt32(typeString, 16), LicenseType)
        Catch ex As Exception
            Throw New Exception("An error occurred trying to get the type of license from the provided key: " & ex.Message)
        End Try

        Return licType

    End Function

    ''' <summary>
    ''' Checksum test: the last two characters must equal, in hex, the sum of the first 14
    ''' characters read as hex digits, plus the digits of the product id, plus val1 and val2. A key
    ''' under 14 characters or with a non-hex character throws and is caught, giving False.
    ''' </summary>
    Public Function IsValidKey(ByVal ProdKey As String) As Boolean

        Try
            ProdKey = ProdKey.ToUpper.Replace("-", "").Trim
            If ProdKey = "" Then Return False

            Dim sum1Str As String = ProdKey.Substring(ProdKey.Length - 2)
            Dim sum2Str As String
            Dim val1 As Integer
            Dim val2 As Integer

            ' Only the first 14 characters enter the sum. In keys longer than 16, the characters
            ' between these and the checksum are not checked.
            Dim keyOnlyString As String = ProdKey.Substring(0, 14)
            Dim keyOnlyCharArray() As Char = keyOnlyString.ToCharArray
            Dim sum1 As Integer = 0

            For Each c As Char In keyOnlyCharArray
                sum1 += Convert.ToInt32(c.ToString, 16)
            Next
            keyOnlyCharArray = Me._ProdID.ToCharArray
            For Each c As Char In keyOnlyCharArray
                sum1 += Convert.ToInt32(c.ToString, 16)
            Next

            ' val1 is the first product-id digit, used as an index and clamped to the last digit;
            ' val2 is the digit at that index. Product id "7" has one digit, so val1 becomes 0 and
            ' val2 is 7.
            val1 = Convert.ToInt32(keyOnlyCharArray(0), 16)
            If val1 >= keyOnlyCharArray.Count Then
                val1 = keyOnlyCharArray.Count - 1
            End If
            val2 = Convert.ToInt32(keyOnlyCharArray(val1), 16)
            ' Example with key "11111111111111" and product id "123": 14 + 6 = 20, val1 is 1, val2
            ' is 2, total 23, and Hex gives "17", so "1111111111111117" is valid. Hex has no
            ' leading zero, so a total under 16 or over 255 never matches the two checksum
            ' characters.
            sum2Str = Hex(sum1 + val1 + val2)

            If sum2Str = sum1Str Then
                sum1Str = Nothing
                sum2Str = Nothing
                sum1 = Nothing
                keyOnlyCharArray = Nothing
                ProdKey = Nothing
                val1 = Nothing
                val2 = Nothing
                Return True
            End If

            sum1Str = Nothing
            sum2Str = Nothing
            sum1 = Nothing
            keyOnlyCharArray = Nothing
            ProdKey = Nothing
            val1 = Nothing
            val2 = Nothing

        Catch ex As Exception
            'do nothing here
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Despite its name, this is reversible Rijndael encryption with the class's fixed parameters.
    ''' Decrypt with the same parameters restores the text.
    ''' </summary>
    Public Function CreateHash(ByVal str As String) As String
        Return Me.Encrypt(str, Me.passPhrase, Me.saltValue, Me.hashAlgorithm, Me.passwordIterations, Me.initVector, Me.keySize)
    End Function
    ''' <summary>
    ''' Returns True when no file remains, including when there was none. The cached LicenseData
    ''' keeps its values.
    ''' </summary>
    Public Function DeleteHash() As Boolean
        Dim strPath As String = Me._hashFilePath
        If File.Exists(strPath) Then
            File.Delete(strPath)
        End If

        Return Not File.Exists(strPath)

    End Function
    ''' <summary>
    ''' Overwrites the whole file and creates its folder if needed. It returns True whenever it
    ''' doesn't throw.
    ''' </summary>
    Public Function WriteHash(ByVal strHash As String) As Boolean
        If Not Directory.Exists(IO.Path.GetDirectoryName(Me._hashFilePath)) Then
            Directory.CreateDirectory(IO.Path.GetDirectoryName(Me._hashFilePath))
        End If

        Dim sw As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Me._hashFilePath, False)
        sw.Write(strHash)
        sw.Close()

        Return True
    End Function
    Public Function GetHashFilePathForLicenseLocation(ByVal licStoreType As LicenseStorageType) As String
        Select Case licStoreType
            Case LicenseStorageType.PerUser
                ' Per-user files go under the current user's application data folder. Per-machine
                ' files go in the process's current working directory, which depends on how the
                ' program was started.
                Return Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, Me._ProdID & ".hash")
            Case LicenseStorageType.PerMachine
                Return Path.Combine(Environment.CurrentDirectory, Me._ProdID & ".hash")
            Case Else
                ' Any other storage type yields an empty path.
                Return ""
        End Select

    End Function
    Public Function HashFileExist(Optional ByVal fPath As String = "") As Boolean
        ' An empty argument means the configured license file.
        If fPath = "" Then fPath = Me._hashFilePath

        If File.Exists(fPath) Then
            Return True
        Else
            Return False

        End If

    End Function
    Public Function ReadHash() As String
        ' A missing file gives an empty string; read errors are rethrown with the path in the
        ' message.
        Dim strHash As String = ""
        Dim strPath As String = ""
        strPath = Me._hashFilePath
        If File.Exists(strPath) Then
            Try
                Dim sr As StreamReader = File.OpenText(strPath)
                strHash = sr.ReadToEnd
                sr.Close()
            Catch ex As Exception
                Throw New Exception("An error occurred while attempting to read or open the file " & strPath & ". " & ex.Message)
            End Try

        End If
        Return strHash
    End Function
    Public Function IsHashValid(ByVal strHash As String) As Boolean
        ' The decrypted text is checked as a product key. Bad Base64 or a wrong key makes Decrypt
        ' throw out of this method.
        Dim strValidationCode As String = Me.Decrypt(strHash, Me.passPhrase, Me.saltValue, Me.hashAlgorithm, Me.passwordIterations, Me.initVector, Me.keySize)
        Dim isValid As Boolean = Me.IsValidKey(strValidationCode)
        Return isValid
    End Function
    Public Function GetLicenseDataFromHash() As LicenseData
        Dim strHash As String = Me.ReadHash
        Dim ld As LicenseData
        Try
            ' Reverses GetHashFromLicenseData: decrypt the file text, decode the inner Base64,
            ' then deserialize the XML.
            Dim strValidationCode As String = Decrypt(strHash, Me.passPhrase, Me.saltValue, Me.hashAlgorithm, Me.passwordIterations, Me.initVector, Me.keySize)
            ld = CType(DeserializeObject(Convert.FromBase64String(strValidationCode), GetType(LicenseData)), LicenseData)

            ' A record for another product id is discarded rather than reported as an error.
            If ld.ProductID <> CDbl(Me._ProdID) Then
                ld = New LicenseData(CInt(Me._ProdID))
            End If
        Catch ex As Exception
            Me.LastErrorText = "An error occurred while converting the hash to license data: " & ex.Message
            ' Any failure in the chain, such as a corrupt file or a different salt, yields a fresh
            ' record and leaves the file unchanged.
            ld = New LicenseData(CInt(Me._ProdID))
        End Try

        Return ld

    End Function
    Public Function GetHashFromLicenseData(ByVal licData As LicenseData) As String
        Dim strHash As String = ""

        Try
            ' The record becomes XML, then Base64; that text is encrypted and the encrypted bytes
            ' are Base64-encoded again. This string is what WriteHash stores.
            strHash = CreateHash(Convert.ToBase64String(SerializeObject(licData, GetType(LicenseData))))

        Catch ex As Exception
            Throw New Exception("An error occurred while creating a hash from the license data: " & ex.Message)
        End Try

        Return strHash

    End Function
#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Maps a hive to its root key name; unlisted hives give an empty string.
    ''' </summary>
    Private Function GetRegistryHiveName(ByVal regHive As RegistryHive) As String
        Select Case regHive
            Case Microsoft.Win32.RegistryHive.LocalMachine
                Return "HKEY_LOCAL_MACHINE"
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                Return "HKEY_CLASSES_ROOT"
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                Return "HKEY_CURRENT_CONFIG"
            Case Microsoft.Win32.RegistryHive.CurrentUser
                Return "HKEY_CURRENT_USER"
            Case Microsoft.Win32.RegistryHive.Users
                Return "HKEY_USERS"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Unlike the name lookup above, an unlisted hive falls back to LocalMachine.
    ''' </summary>
    Private Function GetRegistryKeyFromHive(ByVal regHive As RegistryHive) As RegistryKey
        Select Case regHive
            Case Microsoft.Win32.RegistryHive.LocalMachine
                Return Microsoft.Win32.Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                Return Microsoft.Win32.Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                Return Microsoft.Win32.Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                Return Microsoft.Win32.Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.Users
                Return Microsoft.Win32.Registry.Users
            Case Else
                Return Microsoft.Win32.Registry.LocalMachine
        End Select
    End Function
    Private Function SerializeObject(ByVal obj As Object, ByVal objType As Type) As Byte()

        ' ToArray returns all written bytes regardless of the stream position.
        Dim s As New XmlSerializer(objType)
        Dim stream As New MemoryStream
        s.Serialize(stream, obj)
        Return stream.ToArray
    End Function
    ''' <summary>
    ''' The bytes must be XML for objType, as produced by SerializeObject.
    ''' </summary>
    Private Function DeserializeObject(ByVal obj_bytes As Byte(), ByVal objType As Type) As Object
        Dim s As New XmlSerializer(objType)
        Dim stream As New MemoryStream(obj_bytes)
        Return s.Deserialize(stream)
    End Function
    Private Function Encrypt(ByVal plainText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String

        Dim initVectorBytes As Byte() = ASCIIEncoding.ASCII.GetBytes(initVector)
        Dim saltValueBytes As Byte() = ASCIIEncoding.ASCII.GetBytes(saltValue)
        Dim plainTextBytes As Byte() = UTF8Encoding.UTF8.GetBytes(plainText)

        ' The key is derived from the pass phrase, the ASCII salt, the hash name and the iteration
        ' count. keySize 256 asks for 256 / 8 = 32 bytes. The same inputs always give the same
        ' key, which Decrypt relies on.
        Dim password As New PasswordDeriveBytes(passPhrase, saltValueBytes, hashAlgorithm, passwordIterations)
        Dim keyBytes As Byte() = password.GetBytes(keySize / 8)
        Dim rM As New RijndaelManaged
        rM.Mode = CipherMode.CBC

        Dim encryptor As ICryptoTransform = rM.CreateEncryptor(keyBytes, initVectorBytes)
        Dim memoryStream As New MemoryStream()
        Dim cryptoStream As New CryptoStream(memoryStream, _
                                             encryptor, _
                                             CryptoStreamMode.Write)
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        ' FlushFinalBlock pads and writes the last block; without it the ciphertext would be cut
        ' short.
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte() = memoryStream.ToArray()

        memoryStream.Close()
        cryptoStream.Close()

        Dim cipherText As String = Convert.ToBase64String(cipherTextBytes)
        Dim retVal As String = cipherText
        Return retVal

    End Function
    Private Function Decrypt(ByVal cipherText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String

        Dim initVectorBytes As Byte() = ASCIIEncoding.ASCII.GetBytes(initVector)
        Dim saltValueBytes As Byte() = ASCIIEncoding.ASCII.GetBytes(saltValue)
        Dim cipherTextBytes As Byte() = Convert.FromBase64String(cipherText)
        Dim password As New PasswordDeriveBytes(passPhrase, saltValueBytes, hashAlgorithm, passwordIterations)

        Dim keyBytes As Byte() = password.GetBytes(keySize / 8)
        Dim rM As New RijndaelManaged
        rM.Mode = CipherMode.CBC

        Dim decryptor As ICryptoTransform = rM.CreateDecryptor(keyBytes, initVectorBytes)
        Dim memoryStream As New MemoryStream(cipherTextBytes)
        Dim cryptoStream As New CryptoStream(memoryStream, _
                                             decryptor, _
                                             CryptoStreamMode.Read)

        ' In Visual Basic the array bound is the upper index, so the buffer holds one byte more
        ' than the ciphertext; for 48 ciphertext bytes it has 49. Decrypted output is never longer
        ' than the ciphertext, so it fits.
        Dim plainTextBytes As Byte() = New Byte(cipherTextBytes.Length) {}
        Dim decryptedByteCount As Integer = cryptoStream.Read(plainTextBytes, _
                                                              0, _
                                                              plainTextBytes.Length)

        memoryStream.Close()
        cryptoStream.Close()

        ' Only the decryptedByteCount bytes actually read are decoded.
        Dim plainText As String = UTF8Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)
        Dim retVal As String = plainText
        Return retVal
    End Function
    Private Function GetActivationKey() As String
        ' The activation key depends only on the upper-cased, trimmed machine name, so it is the
        ' same on every run on one machine. Names under three characters make
        ' GetResponseFromChallenge throw.
        Dim total As String = My.Computer.Name.ToUpper.Trim
        Return GetResponseFromChallenge(total)

    End Function
#End Region

#Region "Private Variables"

    ''' <summary>
    ''' These settings are shared by Encrypt and Decrypt. Changing any of them makes existing
    ''' license files unreadable, and loading then falls back to an empty record.
    ''' </summary>
    Private passPhrase As String = "<PASS_PHRASE>"        ' can be any string
    ''' <summary>
    ''' Replaced by the constructor's SaltValue argument before any file is read.
    ''' </summary>
    Private saltValue As String = ""        ' can be any string
    Private hashAlgorithm As String = "MD5"             ' can be "MD5" or "SHA1"
    Private passwordIterations As Integer = 2   ' can be any number
    Private initVector As String = "@1B2c3D4e5F6g7H8" ' must be 16 bytes
    Private keySize As Integer = 256                ' can be 192 or 128

#End Region

End Class
