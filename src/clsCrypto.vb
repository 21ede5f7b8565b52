Imports System.Text.UnicodeEncoding
Imports System.Runtime.InteropServices

''' <summary>
''' Groups the text and byte encryption helpers as shared functions. The byte pair goes through the
''' Windows CryptoAPI with an RC2 key derived from an MD5 hash of a passphrase. The string pair
''' wraps it with Base64 text. The password routines instead shift or XOR characters directly. Every
''' routine falls back to one default passphrase when the caller gives none.
''' </summary>
Public Class clsCrypto

    '=== Encrypt/Decrypt API:
    Private Const m_ENCRYPTION_KEY As String = "*qt_key*"
    Public ReadOnly Property DefaultEncryptionKey() As String
        Get
            Return m_ENCRYPTION_KEY
        End Get
    End Property

    ''' <summary>
    ''' The private constructor stops other code from creating instances, so callers reach the class
    ''' through its Shared functions.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " ----- Encrypt/Decrypt API -------------------------------------"
    '== api declarations: ==
    Private Class WinApi

        ''' <summary>
        ''' Win32 algorithm-id building blocks. Each CALG_ value below ORs a class, a type and a
        ''' sub-id. For example, CALG_RC2 = 24576 Or 1536 Or 2 = 26114.
        ''' </summary>
        Private Const ALG_CLASS_HASH As Int32 = 32768
        Private Const ALG_TYPE_ANY As Int32 = 0
        Private Const ALG_CLASS_DATA_ENCRYPT As Int32 = 24576
        Private Const ALG_TYPE_STREAM As Int32 = 2048
        Private Const ALG_TYPE_BLOCK As Int32 = 1536
        Private Const ALG_SID_DES As Int32 = 1
        Private Const ALG_SID_RC4 As Int32 = 1
        Private Const ALG_SID_RC2 As Int32 = 2
        Private Const ALG_SID_MD5 As Int32 = 3

        Public Const MS_DEF_PROV As String = "Microsoft Base Cryptographic Provider v1.0"
        Public Const PROV_RSA_FULL As Int32 = 1
        ''' <summary>
        ''' A hex literal above Int32.MaxValue becomes a negative Int32 in VB, so this still carries
        ''' the 0xF0000000 bit pattern. It asks for a context with no persisted key container, which
        ''' is enough for session keys derived from a hash.
        ''' </summary>
        Public Const CRYPT_VERIFYCONTEXT As Int32 = &HF0000000
        Public Const CRYPT_EXPORTABLE As Int32 = 1
        '====== api declares ==========================================
        Const CryptDll As String = "advapi32.dll"
        Const KernelDll As String = "kernel32.dll"
        'AcquireCryptographicContext:
        '         1)Container- VB:EncryptContainer
        '         2)type of  provider-VB:EncryptVersion
        '         3)type of key used
        Public Declare Function CryptAcquireContext Lib "advapi32.dll" Alias "CryptAcquireContext" (ByRef phProv As IntPtr, _
                                                                                             ByVal pszContainer As String, _
                                                                                             ByVal pszProvider As String, _
                                                                                             ByVal dwProvType As Int32, _
                                                                                             ByVal dwFlags As Int32) As Boolean
        ''' <summary>
        ''' Every handle from CryptAcquireContext must be released with this call, so EncryptAPI and
        ''' DecryptAPI call it in their Finally blocks.
        ''' </summary>
        Public Declare Function CryptReleaseContext Lib "advapi32.dll" Alias "CryptReleaseContext" (ByVal hProv As IntPtr, ByVal dwFlags As Int32) As Boolean
        Public Declare Function CryptDeriveKey Lib "advapi32.dll" Alias "CryptDeriveKey" (ByVal hProv As IntPtr, _
                                                                                    ByVal Algid As Int32, _
                                                                                    ByVal hBaseData As IntPtr, _
                                                                                    ByVal dwFlags As Int32, _
                                                                                   ByRef phKey As IntPtr) As Boolean
        Public Declare Function CryptCreateHash Lib "advapi32.dll" Alias "CryptCreateHash" (ByVal hProv As IntPtr, _
                                                                                      ByVal Algid As Int32, _
                                                                                      ByVal hKey As IntPtr, _
                                                                                      ByVal dwFlags As Int32, _
                                                                                     ByRef phHash As IntPtr) As Boolean
        Public Declare Function CryptHashData Lib "advapi32.dll" Alias "CryptHashData" (ByVal hHash As IntPtr, _
                                                                                  ByVal pbData() As Byte, _
                                                                                  ByVal dwDataLen As Int32, _
                                                                                  ByVal dwFlags As Int32) As Boolean
        Public Declare Function CryptEncrypt Lib "advapi32.dll" Alias "CryptEncrypt" (ByVal hKey As IntPtr, _
                                                                                ByVal hHash As IntPtr, _
                                                                                ByVal Final As Boolean, _
                                                                                ByVal dwFlags As Int32, _
                                                                                ByVal pbData() As Byte, _
                                                                               ByRef pdwDataLen As Int32, _
                                                                                ByVal dwBufLen As Int32) As Boolean
        Public Declare Function CryptDecrypt Lib "advapi32.dll" Alias "CryptDecrypt" (ByVal hKey As IntPtr, _
                                                                                ByVal hHash As IntPtr, _
                                                                                ByVal Final As Boolean, _
                                                                                ByVal dwFlags As Int32, _
                                                                                ByVal pbData() As Byte, _
                                                                               ByRef pdwDataLen As Int32) As Boolean
        Public Declare Function CryptDestroyHash Lib "advapi32.dll" Alias "CryptDestroyHash" (ByVal hHash As IntPtr) As Boolean
        Public Declare Function CryptDestroyKey Lib "advapi32.dll" Alias "CryptDestroyKey" (ByVal hKey As IntPtr) As Boolean
        ''' <summary>
        ''' Failed reads this right after a failed CryptoAPI call, so no other Windows call should
        ''' run between the failing call and Failed.
        ''' </summary>
        Public Declare Function GetLastError Lib "kernel32.dll" Alias "GetLastError" () As Int32
        Public Declare Function FormatMessage Lib "kernel32.dll" Alias "FormatMessage" (ByVal dwFlags As Int32, _
                                                                                   ByVal lpSource As String, _
                                                                                   ByVal dwMessageId As Int32, _
                                                                                   ByVal dwLanguageId As Int32, _
                                                                                   ByVal lpBuffer As System.Text.StringBuilder, _
                                                                                   ByVal nSize As Int32, _
                                                                                   ByVal Arguments() As String) As Int32

        Public Const FORMAT_MESSAGE_FROM_SYSTEM As Int32 = &H1000

        'WIN32 API function constants.
        Public Shared ReadOnly CALG_MD5 As Int32 = (ALG_CLASS_HASH Or ALG_TYPE_ANY Or ALG_SID_MD5)
        Public Shared ReadOnly CALG_DES As Int32 = (ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_BLOCK Or ALG_SID_DES)
        Public Shared ReadOnly CALG_RC2 As Int32 = (ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_BLOCK Or ALG_SID_RC2)
        Public Shared ReadOnly CALG_RC4 As Int32 = (ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_STREAM Or ALG_SID_RC4)
    End Class

    ''' <summary>
    ''' Prefixes the function name with "clsCrypto." and forwards everything to the global handler.
    ''' Only the password routines use it; the API routines let their exceptions propagate.
    ''' </summary>
    Private Shared Sub ErrorHandlerPrivate(ByVal a_ex As Exception, _
                                           ByVal a_functionName As String, _
                                           Optional ByVal a_showError As Boolean = True, _
                                           Optional ByVal a_additionalMsg As String = "", _
                                           Optional ByVal a_errorMode As clsJALDANIX.ErrorModes = clsJALDANIX.ErrorModes.ErrorMode, _
                                           Optional ByVal a_title As String = "")

        clsJALDANIX.ErrorHandlerGlobal(a_ex, "clsCrypto." & a_functionName, a_showError, a_additionalMsg, a_errorMode, a_title)

    End Sub

    ''' <summary>
    ''' Encoding.Default is the system ANSI code page. Characters it cannot represent are replaced
    ''' before encryption, so they do not come back from DecryptAPI.
    ''' </summary>
    Private Shared Function StringToByteArray(ByRef a_value As String) As Byte()
        Return System.Text.Encoding.Default.GetBytes(a_value)
    End Function

    ''' <summary>
    ''' Uses the same Encoding.Default as StringToByteArray, so a round trip returns the original
    ''' text only for characters that code page holds.
    ''' </summary>
    Private Shared Function ByteArrayToString(ByRef a_arrayTemp() As Byte) As String
        Dim strTemp As String = Nothing

        strTemp = System.Text.Encoding.Default.GetString(a_arrayTemp, 0, a_arrayTemp.Length)

        Return strTemp
    End Function


    ' The encrypted bytes travel as Base64 text, which keeps every byte; a code page would lose some.
    Public Shared Function EncryptAPI(ByRef a_data As String, Optional ByVal a_passphrase As String = m_ENCRYPTION_KEY) As String
        ' Encodes with the system code page, then encrypts through the byte overload and
        ' Base64-encodes the cipher bytes. DecryptAPI(String) must get this Base64 text unchanged,
        ' and the same passphrase.
        Dim arrayTemp As Byte()
        arrayTemp = EncryptAPI(StringToByteArray(a_data), a_passphrase)
        Return System.Convert.ToBase64String(arrayTemp)
    End Function

    Public Shared Function DecryptAPI(ByRef a_data As String, Optional ByVal a_passphrase As String = m_ENCRYPTION_KEY) As String
        Dim arrayTemp As Byte()
        ' FromBase64String throws a FormatException on text that is not valid Base64. Nothing here
        ' catches it, so the caller receives it.
        arrayTemp = DecryptAPI(System.Convert.FromBase64String(a_data), a_passphrase)
        Return ByteArrayToString(arrayTemp)
    End Function

    '#############################################
    '#############################################
    '#############################################
    Public Shared Function EncryptAPI(ByVal a_data() As Byte, Optional ByVal a_passphrase As String = m_ENCRYPTION_KEY) As Byte()
        ' Acquires a provider, derives the key, asks CryptEncrypt for the output size, then
        ' encrypts a copy of the input in place. Any failure goes to Failed, which throws. The
        ' Finally block still frees whatever handles were obtained, and the exception reaches the
        ' caller.
        Dim hProv As IntPtr = IntPtr.Zero, hKey As IntPtr = IntPtr.Zero
        Dim tempBuff As Byte()
        Dim dataLength As Int32, bufferLength As Int32

        tempBuff = Nothing
        Try
            'Get handle to user default provider.
            If clsCrypto.WinApi.CryptAcquireContext(hProv, Nothing, WinApi.MS_DEF_PROV, WinApi.PROV_RSA_FULL, WinApi.CRYPT_VERIFYCONTEXT) = False Then
                Failed("CryptAcquireContext")
            End If

            'Derive cryptographic key from passphrase.
            hKey = GetCryptoKey(hProv, a_passphrase)

            ' bufferLength is ignored by the sizing call. With Final = True the RC2 block cipher
            ' pads to whole 8-byte blocks, so dataLength comes back larger: 5 bytes give 8, and 8
            ' bytes give 16.
            dataLength = a_data.Length()
            bufferLength = a_data.Length()

            'This call is to determine encrypted data length only.
            If clsCrypto.WinApi.CryptEncrypt(hKey, IntPtr.Zero, True, 0, Nothing, dataLength, bufferLength) = False Then
                Failed("CryptEncrypt")
            End If

            'Re-dimension Byte array to buffer size.
            'to receive data.
            ReDim tempBuff(dataLength - 1)

            'Copy data to buffer.
            System.Buffer.BlockCopy(a_data, 0, tempBuff, 0, a_data.Length)

            ' dataLength is reset to the real plaintext length so that only the copied bytes are
            ' encrypted. bufferLength tells the API how much room the padding may use.
            dataLength = a_data.Length()
            bufferLength = tempBuff.Length()

            'Now encrypt the data in the temp. buffer.
            'Data length returns with actual encrypted length.
            If clsCrypto.WinApi.CryptEncrypt(hKey, IntPtr.Zero, True, 0, tempBuff, dataLength, bufferLength) = False Then
                Failed("CryptEncrypt")
            End If
        Finally
            ' Handles are freed in the reverse order of creation: first the key, then the provider
            ' context it belongs to.
            If hKey.Equals(IntPtr.Zero) = False Then
                'Destroy key.
                clsCrypto.WinApi.CryptDestroyKey(hKey)
            End If

            'Release provider handle.
            If (hProv.Equals(IntPtr.Zero) = False) Then
                clsCrypto.WinApi.CryptReleaseContext(hProv, 0)
            End If
        End Try

        ' tempBuff is the sized buffer from the sizing call, so its length equals the padded
        ' ciphertext length.
        EncryptAPI = tempBuff
    End Function

    '#############################################
    '#############################################
    '#############################################
    Public Shared Function DecryptAPI(ByVal a_data() As Byte, Optional ByVal a_passphrase As String = m_ENCRYPTION_KEY) As Byte()
        ' Works like EncryptAPI in reverse. CryptDecrypt works in place and strips the padding,
        ' and the result is trimmed to the length it reports. The key comes from the same
        ' GetCryptoKey derivation, so only the passphrase used to encrypt gives back the data.
        Dim hProv As IntPtr = IntPtr.Zero, hKey As IntPtr = IntPtr.Zero
        Dim tempBuff As Byte()
        Dim dataLength As Int32

        ' The function result starts as Nothing. A failure throws out of the Try, so callers get
        ' either an exception or the trimmed plaintext.
        DecryptAPI = Nothing
        Try
            'Create temp array for the encrypted data.
            tempBuff = DirectCast(a_data.Clone, Byte())

            'Get handle to user default provider.
            If clsCrypto.WinApi.CryptAcquireContext(hProv, Nothing, WinApi.MS_DEF_PROV, WinApi.PROV_RSA_FULL, WinApi.CRYPT_VERIFYCONTEXT) = False Then
                Failed("CryptAcquireContext")
            End If

            'Derive cryptographic key from passphrase.
            hKey = GetCryptoKey(hProv, a_passphrase)

            'Decrypt data.
            'Data length returns with actual data length.
            dataLength = tempBuff.Length()
            ' If the data is not a whole number of 8-byte blocks, or the passphrase is different,
            ' this call usually returns False and Failed throws.
            If clsCrypto.WinApi.CryptDecrypt(hKey, IntPtr.Zero, True, 0, tempBuff, dataLength) = False Then
                Failed("CryptDecrypt")
            End If

            'Size array to length of actual decrypted data.
            ReDim DecryptAPI(dataLength - 1)
            ' Copies only the dataLength plaintext bytes. The padding bytes left at the end of
            ' tempBuff are dropped.
            System.Buffer.BlockCopy(tempBuff, 0, DecryptAPI, 0, dataLength)
        Finally
            If hKey.Equals(IntPtr.Zero) = False Then
                'Destroy key.
                clsCrypto.WinApi.CryptDestroyKey(hKey)
            End If

            'Release provider handle.
            If hProv.Equals(IntPtr.Zero) = False Then
                clsCrypto.WinApi.CryptReleaseContext(hProv, 0)
            End If
        End Try
    End Function

    '#############################################
    '#############################################
    '#############################################
    Private Shared Function GetCryptoKey(ByVal a_prov As IntPtr, Optional ByVal a_passphrase As String = m_ENCRYPTION_KEY) As IntPtr
        ' Hashes the ASCII bytes of the passphrase with MD5, then derives an RC2 session key from
        ' that hash within the given provider. The caller owns the returned key handle and must
        ' destroy it; the hash handle is always destroyed here.
        Dim hHash As IntPtr = IntPtr.Zero, hKey As IntPtr = IntPtr.Zero
        Dim arrKey As Byte()

        Try
            'Create hash object.
            If clsCrypto.WinApi.CryptCreateHash(a_prov, WinApi.CALG_MD5, IntPtr.Zero, 0, hHash) = False Then
                Failed("CryptCreateHash")
            End If

            'Hash password string.
            arrKey = System.Text.Encoding.ASCII.GetBytes(a_passphrase)
            If clsCrypto.WinApi.CryptHashData(hHash, arrKey, arrKey.Length(), 0) = False Then
                Failed("CryptHashData")
            End If

            'Create block cipher session key based on hash of the password.
            'VB example uses   CALG_RC2  crypto algorithm
            If clsCrypto.WinApi.CryptDeriveKey(a_prov, WinApi.CALG_RC2, hHash, WinApi.CRYPT_EXPORTABLE, hKey) = False Then
                Failed("CryptDeriveKey")
            End If
        Finally
            'Destroy hash
            If (hHash.Equals(IntPtr.Zero) = False) Then
                ' The derived key does not depend on the hash object once CryptDeriveKey has
                ' returned, so the hash can be destroyed even on success.
                clsCrypto.WinApi.CryptDestroyHash(hHash)
            End If
        End Try

        Return hKey
    End Function

    '#################################
    '#################################
    Private Shared Sub Failed(ByVal a_command As String)
        ' Never returns normally: it always throws a SystemException built from the failing API
        ' name, the last Win32 error code and its system message text.
        Dim lngLastError As Int32 = 0
        Dim lpBuffer As New System.Text.StringBuilder(500)
        Try
            lngLastError = clsCrypto.WinApi.GetLastError()

            ' Language id 0 lets the system choose the message language. The 500-character
            ' StringBuilder capacity matches the nSize passed in.
            clsCrypto.WinApi.FormatMessage(WinApi.FORMAT_MESSAGE_FROM_SYSTEM, Nothing, lngLastError, &H0, lpBuffer, 500, Nothing)
        Catch
            ' Appended only if the lookup itself throws. If FormatMessage merely fails, the buffer
            ' stays empty and the message ends blank.
            lpBuffer.Append("N/A.")
        End Try
        'Throw a system exception in the form of 'crypt command failed.' (VB equivalent)
        Throw New System.SystemException(String.Format("{0} failed." & vbCrLf & "Last error - 0x{1:x}." & vbCrLf & "Error message - {2}", a_command, lngLastError, lpBuffer.ToString))
    End Sub

    '#################################
    '#################################
    Public Shared Function MD5CheckSum(ByVal a_value As String) As String
        ' Hashes the ASCII bytes of the input. BitConverter.ToString gives 16 bytes as uppercase
        ' hex pairs joined by hyphens, 47 characters in all. Any exception, including a Nothing
        ' input, yields "".
        Try
            Dim md5Create As New System.Security.Cryptography.MD5CryptoServiceProvider()
            Dim md5Hash As Byte() = System.Text.Encoding.ASCII.GetBytes(a_value)

            MD5CheckSum = BitConverter.ToString(md5Create.ComputeHash(md5Hash))
        Catch ex As Exception
            MD5CheckSum = ""
        End Try
    End Function

    '#################################
    '#################################
#End Region
#Region " ----- classic  VB  .Net --------------------------------------------"
    '#################################

    '####################################################################
    'Purpose: Passwords are held in memory (connection dialog)
    '                  as encrypted strings. This prevents someone viewing the
    '                  password to prevents someone viewing your password as text
    '                  in memory. Only after the connection string is built the
    '                  password is momentarily decrypted.
    '####################################################################
    Public Shared Function EncryptPassword(ByRef a_data As String, Optional ByVal a_key As String = m_ENCRYPTION_KEY) As String
        ' Walks the data from its last character to its first while the key position cycles
        ' forward 1, 2, ..., len, 1. The first key character therefore pairs with the last data
        ' character. Index 0 of result is left unset and adds nothing to Join. Example: data "A"
        ' (65) with key "B" (66) gives 131, 131 Mod 127 = 4, plus 31 = 35, which is "#".
        Try
            Dim intKeyPosition As Integer = 1
            ' An empty key makes Asc(Mid$(...)) raise on the first character, which lands in the
            ' Catch and returns "". An empty data string skips the loop and returns "".
            Dim n_key_len As Integer = Len(a_key)
            Dim n_data_len As Integer = Len(a_data)
            Dim result(n_data_len) As String

            For I As Integer = n_data_len To 1 Step -1
                Dim intChar As Integer = Asc(Mid$(a_data, I, 1)) + Asc(Mid$(a_key, intKeyPosition, 1))
                ' Mod binds tighter than +, so this is (sum Mod 127) + 31, which keeps each output
                ' code in 31..157.
                intChar = intChar Mod 127 + 31
                result(I) = Chr(intChar)
                intKeyPosition = intKeyPosition Mod n_key_len + 1
            Next

            Return Join(result, "")
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "EncryptPassword")

            Return ""
        End Try
    End Function

    '####################################################################
    Public Shared Function DecryptPassword(ByRef a_data As String, Optional ByVal a_key As String = m_ENCRYPTION_KEY) As String
        ' Undoes EncryptPassword with the same reverse walk and the same key cycling, so both must
        ' use the same key. Example: "#" (35) with key "B" (66) gives -31. Adding 127 once gives
        ' 96, and 96 - 31 = 65, which is "A".
        Try
            Dim intKeyPosition As Integer = 1
            Dim n_key_len As Integer = Len(a_key)
            Dim n_data_len As Integer = Len(a_data)
            Dim result(n_data_len) As String

            For I As Integer = n_data_len To 1 Step -1
                Dim intChar As Integer = Asc(Mid$(a_data, I, 1)) - Asc(Mid$(a_key, intKeyPosition, 1))

                ' Adds 127 until the difference is at least 32, undoing the Mod 127 step of
                ' EncryptPassword before the +31 offset is removed.
                While (intChar < 32)
                    If (intChar < 32) Then
                        intChar += 127
                    End If
                End While

                intChar = intChar - 31
                result(I) = Chr(intChar)
                intKeyPosition = intKeyPosition Mod n_key_len + 1
            Next
            Return Join(result, "")
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "DecryptPassword")

            Return ""
        End Try
    End Function

    '####################################################################
    '####################################################################
    Public Shared Function EncryptDecrypt(ByVal a_spassword As String) As String

        'Purpose - This one can be Encrypt or Decrypt and allows for
        '           passwords up to 255 characters.
        Try
            ' Each character is XORed with its distance from the end of the string. Running the
            ' function twice on a result restores the input, because the length and therefore
            ' every XOR value stay the same. Example: "abc" XORs 97, 98, 99 with 3, 2, 1 to give
            ' "b`b".
            Dim i, iEncrypt, n_key_len As Int32
            Dim a_spassword_len As Int32

            If (String.IsNullOrEmpty(a_spassword)) Then
                Return ""
            End If

            Dim oBuilder As New System.Text.StringBuilder

            a_spassword_len = Len(a_spassword)
            ' Capping the length at 255 keeps every XOR value within one byte. Longer input
            ' returns "" rather than being truncated.
            If (a_spassword_len > 255) Then
                Return ""
            End If

            For i = 1 To a_spassword_len
                iEncrypt = Asc(Mid$(a_spassword, i, 1))
                n_key_len = a_spassword_len - i + 1
                iEncrypt = iEncrypt Xor n_key_len

                oBuilder.Append(Chr(iEncrypt))
            Next

            Return oBuilder.ToString()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "EncryptDecrypt")

            Return ""
        End Try
    End Function
#End Region
End Class
