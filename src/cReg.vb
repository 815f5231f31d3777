Option Compare Text

#Region "Imports"

Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports ccTheater.PublicVars

#End Region

''' <summary>
''' Validates a license string against a user name, the running product's name and major version,
''' and an expiry date. A license is Base64 text of Rijndael CBC ciphertext whose plaintext is
''' "user|app|version|yyyymmdd". Decrypt derives the key from the shared pass phrase with PBKDF2 and
''' this instance's fixed salt, IV, iteration count and key size, and Encrypt is its inverse.
''' isRegistered checks the stored pair, while checkRegistration checks a passed pair and may also
''' show a registration dialog and expiry warnings. Both first pick the shared passPhrase from a
''' marker in the license text, so that pass phrase is process-wide state that is reset before every
''' decrypt.
''' </summary>
Public Class cReg
    ''' <summary>
    ''' Two alternative pass phrases; setPassPhraseToRENBEDOR copies one of them into passPhrase,
    ''' and a license only decrypts with the phrase it was encrypted with.
    ''' </summary>
    Public Shared passPhraseRenmeVo As String = "PASSPHRASE_PLACEHOLDER_A"
    Public Shared passPhraseRENBEDOR As String = "PASSPHRASE_PLACEHOLDER_B"

    ''' <summary>
    ''' Shared by all instances, so whichever check ran last decides its value; that is why each
    ''' check sets it again before calling Decrypt.
    ''' </summary>
    Public Shared passPhrase As String = passPhraseRENBEDOR

    '---------------------------
    '   Member variables
    '---------------------------
    Private m_username As String

    Private m_license As String

    Private m_appname As String

    Private m_versionNum As String

    ''' <summary>
    ''' Backing field for expiry; it stays at the Date default until a license with a non-empty
    ''' plaintext is parsed or the dialog supplies a date.
    ''' </summary>
    Private m_expiry As Date

    Private m_featureBits As Integer

    Private m_errmsg As String
    '   decrypted license string
    Private m_plainInfo As String

    '---------------------------
    '   Static decryption values
    '---------------------------
    Private m_saltValue As String = "SALT_PLACEHOLDER"

    ''' <summary>
    ''' Converted to bytes as ASCII; Rijndael's default 128-bit block needs a 16-byte IV, so this
    ''' must stay 16 ASCII characters.
    ''' </summary>
    Private m_initVector As String = "IV_PLACEHOLDER16"

    ''' <summary>
    ''' Salt, IV, iteration count and key size must match the values used by Encrypt, or every
    ''' existing license decrypts to "" and is rejected.
    ''' </summary>
    Private m_passwordIterations As Integer = 2

    ''' <summary>
    ''' Key size in bits; Decrypt requests keySize / 8 = 32 bytes from PBKDF2, giving a 256-bit key.
    ''' </summary>
    Private m_keySize As Integer = 256

    '---------------------------
    '   Constructor
    '---------------------------
    Public Sub New(un As String, lic As String)
        ' Assigned through the properties; nothing is validated until isRegistered or
        ' checkRegistration runs.
        username = un
        license = lic
    End Sub

    '---------------------------
    '   Public class methods
    '---------------------------

    Public Shared Sub setPassPhraseToRENBEDOR(b As Boolean)
        ' True selects passPhraseRENBEDOR and False selects passPhraseRenmeVo, for the shared
        ' passPhrase used by both checks.
        If b Then
            passPhrase = passPhraseRENBEDOR
        Else
            passPhrase = passPhraseRenmeVo
        End If
    End Sub

    '   Analyzes the pair to determine expiration.
    '   Returns true if valid license, false otherwise
    Public Function isRegistered() As Boolean
        Dim bAns As Boolean = False

        '   If license contains the "**RENBEDOR**" string, switch out the password
        '   so it can be decrypted
        If license.Contains("**RENBEDOR**") Then
            ' The marker inside the license chooses the pass phrase; Decrypt strips the marker
            ' again before Base64 decoding.
            setPassPhraseToRENBEDOR(True)
        Else
            setPassPhraseToRENBEDOR(False)
        End If

        Dim z As String = username
        Dim y As String = Application.ProductName
        '   ALLOW VERSION MAJOR ONLY!
        Dim x As String = Application.ProductVersion.Split(".")(0)

        ' Decrypt returns "" on bad Base64 or a failed decryption, which leaves sUser empty so the
        ' user check fails unless username is also empty.
        PlainInfo = Decrypt(license, passPhrase, saltValue, _
                                 passwordIterations, _
                                 initVector, keySize)

        '   Get pieces
        '   username, programname, versionMajor,yyyymmdd

        '   regular split char when encrypting in ccInstaller is a "|"
        Dim arr = PlainInfo.Split("|")
        Dim sUser As String = ""
        Dim appName As String = ""
        Dim verNum As String = ""
        Dim sExpiry As String

        ' A non-empty plaintext must hold at least four '|'-separated fields, because arr(1) to
        ' arr(3) are read without a length check.
        If PlainInfo.Trim.Length > 0 Then
            ' UN|appname|version|yyyymmdd
            sUser = arr(0)
            appName = arr(1)
            verNum = arr(2)
            sExpiry = arr(3)
            ' The date is read by position: characters 1-4 are the year, 5-6 the month and 7-8 the
            ' day; Val turns non-numeric text into 0, which the Date constructor does not accept.
            expiry = New Date(Val(Mid(sExpiry, 1, 4)), Val(Mid(sExpiry, 5, 2)), Val(Mid(sExpiry, 7, 2)))
        End If

        ' Checks run in the order user, app, major version, expiry; any mismatch before the date
        ' yields "Invalid license", and only a matching but expired license gets the dated
        ' message.
        If sUser = username Then
            If appName = y Then
                If verNum = x Then
                    ' Comparing with <= keeps the license valid through the whole of its expiry
                    ' day.
                    If Today <= expiry Then
                        m_expiry = expiry
                        bAns = True
                    Else
                        errorMsg = "This license has expired, as of [" & expiry.ToString("d") & "]"
                        bAns = False
                    End If
                Else
                    bAns = False
                    errorMsg = "Invalid license"
                End If
            Else
                bAns = False
                errorMsg = "Invalid license"
            End If
        Else
            bAns = False
            errorMsg = "Invalid license"
        End If

        Return bAns
    End Function

    ''' <summary>
    ''' Runs the same check as isRegistered against un and lic instead of the stored pair, then
    ''' handles the dialog and warnings; the stored username and license change only when the dialog
    ''' returns OK.
    ''' </summary>
    Public Function checkRegistration(un As String,
                                           lic As String,
                                           Optional bShowForm As Boolean = False
                                           ) As Boolean
        Dim bAns As Boolean = False

        '   If license contains the "**RENBEDOR**" string, switch out the password
        '   so it can be decrypted
        If lic.Contains("**RENBEDOR**") Then
            setPassPhraseToRENBEDOR(True)
        Else
            setPassPhraseToRENBEDOR(False)
        End If

        Dim z As String = un
        Dim y As String = Application.ProductName
        '   ALLOW VERSION MAJOR ONLY!
        Dim x As String = Application.ProductVersion.Split(".")(0)

        PlainInfo = Decrypt(lic, passPhrase, saltValue, _
                                 passwordIterations, _
                                 initVector, keySize)

        '   Get pieces
        '   username, programname, versionMajor,yyyymmdd

        '   regular split char when encrypting in ccInstaller is a "|"
        Dim arr = PlainInfo.Split("|")
        Dim sUser As String = ""
        Dim appName As String = ""
        Dim verNum As String = ""
        Dim sExpiry As String

        If PlainInfo.Trim.Length > 0 Then
            ' UN|appname|version|yyyymmdd
            sUser = arr(0)
            appName = arr(1)
            verNum = arr(2)
            sExpiry = arr(3)
            expiry = New Date(Val(Mid(sExpiry, 1, 4)), Val(Mid(sExpiry, 5, 2)), Val(Mid(sExpiry, 7, 2)))
        End If

        If sUser = z Then
            If appName = y Then
                If verNum = x Then
                    ' Expiry is recorded before the date test so the day count below also works
                    ' for an expired license.
                    m_expiry = expiry
                    If Today <= expiry Then
                        bAns = True
                    Else
                        errorMsg = "This license has expired, as of [" & expiry.ToString("d") & "]"
                        bAns = False
                    End If
                Else
                    bAns = False
                    errorMsg = "Invalid license"
                End If
            Else
                bAns = False
                errorMsg = "Invalid license"
            End If
        Else
            bAns = False
            errorMsg = "Invalid license"
        End If

        ' The suppression setting is consulted only on the valid-license branch below.
        Dim bSupress As Boolean = My.Settings.licenseSuppressWarning
        ' Read from the executable's file version and used only in the warning text.
        Dim sVer As String = FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion

        ' Whole days from today to expiry; an expiry ten days ahead gives 10, and an expired
        ' license gives a negative number.
        Dim nDaysTilExpiry As Integer = (expiry - Today).Days

        '   First, if the license is invalid, show the form that allows the insertion
        '   of a new valid license.
        If Not bAns Or bShowForm Then
            Dim reg As New frmReg
            ' Values are passed through the frmReg default form instance and read back from that
            ' same instance after the dialog closes.
            frmReg.gun = un
            frmReg.glic = lic
            frmReg.gexp = expiry
            ' On OK the dialog's values replace the stored username, license and expiry, and the
            ' result becomes True without re-running the check here.
            If frmReg.ShowDialog() = DialogResult.OK Then
                username = frmReg.gun
                license = frmReg.glic
                expiry = frmReg.gexp
                nDaysTilExpiry = (expiry - Today).Days
                bAns = True
            End If
            ' Recomputed whether or not the dialog returned OK, so a cancelled dialog still warns
            ' using the old expiry.
            nDaysTilExpiry = (expiry - Today).Days
            Dim sMsg As String = "WARNING: Your CCTheater v[" & sVer & "] license will expire in [" _
                                & nDaysTilExpiry.ToString & "] days on [" _
                                & Format(expiry, "d") & "]." & vbCrLf _
                                & "Contact NorbeVia for a new license." & vbCrLf _
                                & "email: info@support.example  and include your user name and version number."
            ' This branch uses a strict < where the valid branch uses <=; with a window of 30,
            ' exactly 30 days left warns only on the valid branch, and a negative count from an
            ' expired license is also below the window, so it is shown.
            If nDaysTilExpiry < iLicenseWarningWindow Then
                If nDaysTilExpiry = 0 Then
                    MsgBox("!! NOTE: This license expires today, " & Format(expiry, "d") & " !!", vbOKOnly, "Notice of License Expiration")
                Else
                    ' InputBox serves as a message display positioned near the centre of
                    ' g_parentForm; its return value is ignored.
                    InputBox(sMsg, "Notice of License Expiration", "",
                             g_parentForm.Left + (g_parentForm.Width / 2) - 100,
                             g_parentForm.Top + (g_parentForm.Height / 2) - 50)
                End If
            End If
        Else
            '   Alternatively, if the license is valid, then alert it's going to expire...
            '   But only if "license Warning" have not been suppressed.
            Dim sMsg As String = "WARNING: Your CCTheater v[" & sVer & "] license will expire in [" _
                                & nDaysTilExpiry.ToString & "] days on [" _
                                & Format(expiry, "d") & "]." & vbCrLf _
                                & "Contact NorbeVia for a new license." & vbCrLf _
                                & "email: info@support.example  and include your user name and version number."
            ' For a valid license, 1 up to iLicenseWarningWindow days left shows the warning
            ' unless suppressed, while the expires-today notice is shown even when suppressed.
            If nDaysTilExpiry <= iLicenseWarningWindow Then
                If nDaysTilExpiry = 0 Then
                    MsgBox("!! NOTE: This license expires today, " & Format(expiry, "d") & " !!", vbOKOnly, "Notice of License Expiration")
                Else
                    If Not bSupress Then
                        InputBox(sMsg, "Notice of License Expiration", "",
                                 g_parentForm.Left + (g_parentForm.Width / 2) - 100,
                                 g_parentForm.Top + (g_parentForm.Height / 2) - 50)
                    End If
                End If
            End If

        End If

        Return bAns
    End Function

    '---------------------------
    '   Member property accessors
    '---------------------------
    '   read/write public properties
    Public Property errorMsg As String
        Get
            Return m_errmsg
        End Get
        Set(value As String)
            m_errmsg = value
        End Set
    End Property

    Public Property expiry As Date
        Get
            Return m_expiry
        End Get
        Set(value As Date)
            m_expiry = value
        End Set
    End Property

    '   read-write private properties
    Private Property keySize As Integer
        Get
            Return m_keySize
        End Get
        Set(value As Integer)
            m_keySize = value
        End Set
    End Property

    Private Property passwordIterations As Integer
        Get
            Return m_passwordIterations
        End Get
        Set(value As Integer)
            m_passwordIterations = value
        End Set
    End Property

    Private Property initVector As String
        Get
            Return m_initVector
        End Get
        Set(value As String)
            m_initVector = value
        End Set
    End Property

    Private Property saltValue As String
        Get
            Return m_saltValue
        End Get
        Set(value As String)
            m_saltValue = value
        End Set
    End Property

    '   read/write public properties
    Public Property username As String
        Get
            Return m_username
        End Get
        Set(value As String)
            m_username = value
        End Set
    End Property

    Public Property license As String
        Get
            Return m_license
        End Get
        Set(value As String)
            m_license = value
        End Set
    End Property
    '   read-only public properties
    Public Property PlainInfo As String
        Get
            ' Holds the plaintext from the last Decrypt call, or "" when it failed; it can be set
            ' only inside this class.
            Return m_plainInfo
        End Get
        Private Set(value As String)
            m_plainInfo = value
        End Set
    End Property

    '---------------------------
    '   Public Class Subs/Functions
    '---------------------------

    ' used in ccInstaller to encrypt the license string
    Public Shared Function Encrypt( _
        ByVal plainText As String, _
        ByVal passPhrase As String, _
        ByVal saltValue As String, _
        ByVal passwordIterations As Integer, _
        ByVal initVector As String, _
        ByVal keySize As Integer) _
        As String

        Dim initVectorBytes As Byte()
        ' The IV and salt use ASCII and the plaintext uses UTF-8; Decrypt must decode with the
        ' same encodings.
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(plainText)

        Dim password As Rfc2898DeriveBytes
        ' PBKDF2 gives the same key bytes for the same pass phrase, salt and iteration count, so
        ' Encrypt and Decrypt agree without storing the key.
        password = New Rfc2898DeriveBytes(passPhrase, _
                  saltValueBytes, _
                  passwordIterations)

        Dim keyBytes As Byte()
        ' keySize / 8 is a floating division in VB that is converted back to Integer; 256 / 8
        ' gives 32 bytes.
        keyBytes = password.GetBytes(keySize / 8)

        Dim symmetricKey As RijndaelManaged
        symmetricKey = New RijndaelManaged()

        ' CBC with Rijndael's default PKCS7 padding rounds the ciphertext up to a multiple of the
        ' 16-byte block size.
        symmetricKey.Mode = CipherMode.CBC

        Dim encryptor As ICryptoTransform
        encryptor = symmetricKey.CreateEncryptor(keyBytes, _
                    initVectorBytes)

        Dim memoryStream As MemoryStream
        memoryStream = New MemoryStream()

        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream, _
                           encryptor, _
                           CryptoStreamMode.Write)

        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)

        ' Writes the padded final block; without it the last block would be missing from
        ' memoryStream.
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte()
        cipherTextBytes = memoryStream.ToArray()

        memoryStream.Close()
        cryptoStream.Close()

        Dim cipherText As String
        ' Base64 keeps the license printable, and its length is always a multiple of 4, which
        ' Decrypt checks.
        cipherText = Convert.ToBase64String(cipherTextBytes)

        Encrypt = cipherText
    End Function

    ' returns the decrypted string
    Public Shared Function Decrypt( _
        ByVal cipherText As String, _
        ByVal passPhrase As String, _
        ByVal saltValue As String, _
        ByVal passwordIterations As Integer, _
        ByVal initVector As String, _
        ByVal keySize As Integer _
        ) As String
        '   Strip out the sentinel, if present.
        Dim sCipherText As String = cipherText
        ' The marker is removed first; otherwise it would break the length test and the Base64
        ' decoding below.
        If sCipherText.Contains("**RENBEDOR**") Then
            sCipherText = sCipherText.Replace("**RENBEDOR**", "")
        End If

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim cipherTextBytes As Byte()
        ' Base64 text whose length is not a multiple of 4, or that fails to decode, yields ""
        ' instead of an exception.
        If sCipherText.Length Mod 4 = 0 Then
            Try
                cipherTextBytes = Convert.FromBase64String(sCipherText)
            Catch ex As FormatException
                Return ""
            End Try
        Else
            Return ""
        End If

        Dim password As Rfc2898DeriveBytes
        password = New Rfc2898DeriveBytes(passPhrase, _
            saltValueBytes, passwordIterations)

        Dim keyBytes As Byte()
        keyBytes = password.GetBytes(keySize / 8)

        Dim symmetricKey As RijndaelManaged
        symmetricKey = New RijndaelManaged()

        symmetricKey.Mode = CipherMode.CBC

        Dim decryptor As ICryptoTransform
        decryptor = symmetricKey.CreateDecryptor(keyBytes, _
            initVectorBytes)

        Dim memoryStream As MemoryStream
        memoryStream = New MemoryStream(cipherTextBytes)

        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream, _
                        decryptor, _
                        CryptoStreamMode.Read)

        Dim plainTextBytes As Byte()
        ' ReDim with an upper bound of n makes n + 1 elements, which is enough because the
        ' unpadded plaintext is never longer than the ciphertext.
        ReDim plainTextBytes(cipherTextBytes.Length)

        Dim decryptedByteCount As Integer
        ' Empty input decodes to zero bytes, so the buffer has 1 element and the method returns
        ' "".
        If plainTextBytes.Length > 1 Then
            Try
                ' A padding failure, for example from the wrong pass phrase, raises
                ' CryptographicException and turns into "".
                decryptedByteCount = cryptoStream.Read(plainTextBytes, _
                             0, _
                             plainTextBytes.Length)
            Catch ex As System.Security.Cryptography.CryptographicException
                Return ""
            End Try
        Else
            Return ""
        End If

        memoryStream.Close()
        cryptoStream.Close()

        Dim plainText As String
        ' Only the decryptedByteCount bytes actually read are decoded, so the spare bytes at the
        ' end of the buffer are ignored.
        plainText = Encoding.UTF8.GetString(plainTextBytes, _
                            0, _
                            decryptedByteCount)

        Decrypt = plainText
    End Function
End Class
