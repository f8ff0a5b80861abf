Imports System.Security
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.Compression

Public Class Crypto
    Implements IDisposable


#Region "Hashing"
    ''' <summary>
    ''' Hash a SecureString value with SHA-512 and return the
    ''' result as a string.
    ''' </summary>
    ''' <param name="value">The SecureString to hash.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashSecureStringToBase64String(ByVal value As SecureString) As String
        Return HashSecureStringToBase64String(value, Nothing)
    End Function

    ''' <summary>
    ''' Hash a SecureString value and return the result as
    ''' a Base 64 encoded string.
    ''' </summary>
    ''' <param name="value">The SecureString to hash.</param>
    ''' <param name="provider">The System.Security.Cryptography.HashAlgorithm
    ''' to use as a hashing provider.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashSecureStringToBase64String(ByVal value As SecureString, ByVal provider As System.Security.Cryptography.HashAlgorithm) As String
        If value Is Nothing OrElse value.Length = 0 Then
            Throw New ArgumentNullException("value", "'value' should not be Nothing (null in C#) or String.Empty.")
        End If

        If provider Is Nothing Then provider = New SHA512Managed()

        Dim byteSS As IntPtr
        Dim byteArray() As Byte
        Dim chars(value.Length - 1) As Char

        byteSS = Marshal.SecureStringToBSTR(value)
        Marshal.Copy(byteSS, chars, 0, chars.Length)
        Marshal.ZeroFreeBSTR(byteSS)
        byteArray = System.Text.Encoding.UTF8.GetBytes(chars)
        Array.Clear(chars, 0, chars.Length)

        byteArray = provider.ComputeHash(byteArray)
        provider.Clear()

        Return Convert.ToBase64String(byteArray)
    End Function

    ''' <summary>
    ''' Hash a SecureString value and return the result as
    ''' an array of bytes.
    ''' </summary>
    ''' <param name="value">The SecureString to hash.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashSecureStringToByteArray(ByVal value As SecureString) As Byte()
        Return HashSecureStringToByteArray(value, Nothing)
    End Function

    ''' <summary>
    ''' Hash a SecureString value and return the result as
    ''' an array of bytes.
    ''' </summary>
    ''' <param name="value">The SecureString to hash.</param>
    ''' <param name="provider">The System.Security.Cryptography.HashAlgorithm
    ''' to use as a hashing provider.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashSecureStringToByteArray(ByVal value As SecureString, ByVal provider As System.Security.Cryptography.HashAlgorithm) As Byte()
        If value Is Nothing OrElse value.Length = 0 Then
            Throw New ArgumentNullException("value", "'value' should not be Nothing (null in C#) or String.Empty.")
        End If

        If provider Is Nothing Then provider = New SHA512Managed()

        Dim byteSS As IntPtr
        Dim byteArray() As Byte
        Dim chars(value.Length - 1) As Char

        byteSS = Marshal.SecureStringToBSTR(value)
        Marshal.Copy(byteSS, chars, 0, chars.Length)
        Marshal.ZeroFreeBSTR(byteSS)
        byteArray = System.Text.Encoding.UTF8.GetBytes(chars)
        Array.Clear(chars, 0, chars.Length)

        byteArray = provider.ComputeHash(byteArray)
        provider.Clear()

        Return byteArray
    End Function

    ''' <summary>
    ''' Hash a String value with SHA-512 and return the
    ''' result as a string.
    ''' </summary>
    ''' <param name="value">The String to hash.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashStringToBase64String(ByVal value As String) As String
        Return HashStringToBase64String(value, Nothing)
    End Function

    ''' <summary>
    ''' Hash a String value and return the result as
    ''' a Base 64 encoded string.
    ''' </summary>
    ''' <param name="value">The String to hash.</param>
    ''' <param name="provider">The System.Security.Cryptography.HashAlgorithm
    ''' to use as a hashing provider.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashStringToBase64String(ByVal value As String, ByVal provider As System.Security.Cryptography.HashAlgorithm) As String
        If value Is Nothing OrElse value = "" Then
            Throw New ArgumentNullException("value", "'value' should not be Nothing (null in C#) or String.Empty.")
        End If

        If provider Is Nothing Then provider = New SHA512Managed()

        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(value)
        bytes = provider.ComputeHash(bytes)
        provider.Clear()

        Return Convert.ToBase64String(bytes)
    End Function

    ''' <summary>
    ''' Hash a String value and return the result as
    ''' an array of bytes.
    ''' </summary>
    ''' <param name="value">The String to hash.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashStringToByteArray(ByVal value As String) As Byte()
        Return HashStringToByteArray(value, Nothing)
    End Function

    ''' <summary>
    ''' Hash a String value and return the result as
    ''' an array of bytes.
    ''' </summary>
    ''' <param name="value">The String to hash.</param>
    ''' <param name="provider">The System.Security.Cryptography.HashAlgorithm
    ''' to use as a hashing provider.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashStringToByteArray(ByVal value As String, ByVal provider As System.Security.Cryptography.HashAlgorithm) As Byte()
        If value Is Nothing OrElse value = "" Then
            Throw New ArgumentNullException("value", "'value' should not be Nothing (null in C#) or String.Empty.")
        End If

        If provider Is Nothing Then provider = New SHA512Managed()

        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(value)
        bytes = provider.ComputeHash(bytes)
        provider.Clear()

        Return bytes
    End Function
#End Region

#Region "String Encryption"
    ''' <summary>
    ''' Encrypts a String value.
    ''' </summary>
    ''' <param name="value">The String to encrypt.</param>
    ''' <param name="password">A SecureString containing the password
    ''' to be used for encrypting the string parameter.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptStringToBase64String(ByVal value As String, ByVal password As SecureString) As String
        Return EncryptStringToBase64String(value, password, Nothing)
    End Function

    ''' <summary>
    ''' Encrypts a String value.
    ''' </summary>
    ''' <param name="value">The String to encrypt.</param>
    ''' <param name="password">A SecureString containing the password
    ''' to be used for encrypting the string parameter.</param>
    ''' <param name="provider">The System.Security.Cryptography.SymmetricAlgorithm
    ''' to use as a cryptographic service provider.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <exception cref="Security.Cryptography.CryptographicException">Length of the
    ''' password is less than the minimum legal key length supported by the provider.</exception>
    Public Function EncryptStringToBase64String(ByVal value As String, ByVal password As SecureString, ByVal provider As System.Security.Cryptography.SymmetricAlgorithm) As String
        If value Is Nothing OrElse value = "" Then
            Throw New ArgumentNullException("value", "'value' should not be Nothing (null in C#) or String.Empty.")
        End If

        If password Is Nothing OrElse password.Length = 0 Then
            Throw New ArgumentNullException("password", "'password' should not be Nothing (null in C#) or String.Empty.")
        End If

        If provider Is Nothing Then provider = New RijndaelManaged()

        Dim outStream As CryptoStream
        Dim key() As Byte = New Byte(provider.LegalKeySizes(0).MaxSize \ 8 - 1) {}
        Dim passwordHeader As String
        Dim memStream As MemoryStream
        Dim passwordHash As Byte()
        Dim returnValue As String

        provider.BlockSize = provider.LegalBlockSizes(0).MaxSize

        'Convert the secure string (password) to a series of bytes for
        'use as the key parameter
        passwordHash = HashSecureStringToByteArray(password)

        'Copy the specified number of start of the hash array to
        'the key array for use by the provider.
        Array.Copy(passwordHash, key, key.Length)

        provider.Key = key
        provider.GenerateIV()

        passwordHeader = HashStringToBase64String(Convert.ToBase64String(passwordHash) & Convert.ToBase64String(provider.IV)).PadRight(127) & Convert.ToBase64String(provider.IV).PadRight(127)

        If TypeOf provider Is System.Security.Cryptography.DESCryptoServiceProvider Then
            passwordHeader &= "01"
        ElseIf TypeOf provider Is System.Security.Cryptography.RC2CryptoServiceProvider Then
            passwordHeader &= "02"
        ElseIf TypeOf provider Is System.Security.Cryptography.TripleDESCryptoServiceProvider Then
            passwordHeader &= "03"
        ElseIf TypeOf provider Is System.Security.Cryptography.RijndaelManaged Then
            passwordHeader &= "04"
        Else
            Throw New ArgumentException("The provider specified is not supported.", "provider")
        End If

        memStream = New MemoryStream()
        memStream.SetLength(0)
        outStream = New CryptoStream(memStream, provider.CreateEncryptor(), CryptoStreamMode.Write)

        outStream.Write(System.Text.Encoding.UTF8.GetBytes(value), 0, System.Text.Encoding.UTF8.GetBytes(value).Length)
        outStream.FlushFinalBlock()

        returnValue = passwordHeader & Convert.ToBase64String(memStream.ToArray())

        memStream.Close()
        outStream.Clear()
        provider.Clear()

        Return returnValue
    End Function

    ''' <summary>
    ''' Decrypts a String value. 
    ''' </summary>
    ''' <param name="value">The String to decrypt.</param>
    ''' <param name="password">A SecureString containing the password
    ''' to be used for decrypting the string parameter.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DecryptStringFromBase64String(ByVal value As String, ByVal password As SecureString) As String
        Dim inStream As CryptoStream
        Dim key() As Byte
        Dim provider As System.Security.Cryptography.SymmetricAlgorithm = Nothing
        Dim memStream As MemoryStream
        Dim returnValue As String
        Dim passwordHash() As Byte

        If value Is Nothing OrElse value = "" Then
            Throw New ArgumentNullException("value", "'value' should not be Nothing (null in C#) or String.Empty.")
        End If

        If password Is Nothing OrElse password.Length = 0 Then
            Throw New ArgumentNullException("password", "'password' should not be Nothing (null in C#) or String.Empty.")
        End If

        Select Case value.Substring(254, 2)
            Case "01"
                provider = New DESCryptoServiceProvider()
            Case "02"
                provider = New RC2CryptoServiceProvider()
            Case "03"
                provider = New TripleDESCryptoServiceProvider()
            Case "04"
                provider = New RijndaelManaged()
        End Select

        key = New Byte(provider.LegalKeySizes(0).MaxSize \ 8 - 1) {}
        provider.BlockSize = provider.LegalBlockSizes(0).MaxSize

        'Convert the secure string (password) to a series of bytes for
        'use as the key parameter
        passwordHash = HashSecureStringToByteArray(password)

        'Copy the specified number of start of the hash array to
        'the key array for use by the provider.
        Array.Copy(passwordHash, key, key.Length)

        provider.Key = key
        provider.IV = Convert.FromBase64String(value.Substring(127, 127).Trim())

        If value.Substring(0, 127).Trim() <> HashStringToBase64String(Convert.ToBase64String(passwordHash) & Convert.ToBase64String(provider.IV)) Then
            provider.Clear()
            Throw New ArgumentException("The password specified is invalid.")
        End If

        memStream = New MemoryStream()
        memStream.SetLength(0)
        inStream = New CryptoStream(memStream, provider.CreateDecryptor(), CryptoStreamMode.Write)

        inStream.Write(Convert.FromBase64String(value.Substring(256)), 0, Convert.FromBase64String(value.Substring(256)).Length)
        inStream.FlushFinalBlock()

        returnValue = System.Text.Encoding.UTF8.GetString(memStream.ToArray())

        memStream.Close()
        inStream.Clear()
        provider.Clear()

        Return returnValue
    End Function
#End Region

#Region "File Encryption"
    ''' <summary>
    ''' Encrypts a file.
    ''' </summary>
    ''' <param name="inFile">The file to encrypt.</param>
    ''' <param name="outFile">The encrypted file resulting
    ''' from encrypting.</param>
    ''' <param name="password">The password used to encrypt
    ''' the file.</param>
    ''' <remarks></remarks>
    Public Sub EncryptFile(ByVal inFile As String, ByVal outFile As String, ByVal password As SecureString)
        EncryptFile(inFile, outFile, password, Nothing, 0)
    End Sub

    ''' <summary>
    ''' Encrypts a file.
    ''' </summary>
    ''' <param name="inFile">The file to encrypt.</param>
    ''' <param name="outFile">The encrypted file resulting
    ''' from encrypting.</param>
    ''' <param name="password">The password used to encrypt
    ''' the file.</param>
    ''' <param name="provider">The System.Security.Cryptography.SymmetricAlgorithm
    ''' to use as a cryptographic service provider.</param>
    ''' <remarks></remarks>
    Public Sub EncryptFile(ByVal inFile As String, ByVal outFile As String, ByVal password As SecureString, ByVal provider As System.Security.Cryptography.SymmetricAlgorithm)
        EncryptFile(inFile, outFile, password, provider, 0)
    End Sub

    ''' <summary>
    ''' Encrypts a file.
    ''' </summary>
    ''' <param name="inFile">The file to encrypt.</param>
    ''' <param name="outFile">The encrypted file resulting
    ''' from encrypting.</param>
    ''' <param name="password">The password used to encrypt
    ''' the file.</param>
    ''' <param name="provider">The System.Security.Cryptography.SymmetricAlgorithm
    ''' to use as a cryptographic service provider.</param>
    ''' <param name="bufferSize">The amount of data (in kilobytes)
    ''' to read and write at a time.</param>
    ''' <remarks></remarks>
    ''' <exception cref="FileNotFoundException">The specified file could not be found.</exception>
    ''' <exception cref="Security.Cryptography.CryptographicException">Length of the
    ''' password is less than the minimum legal key length supported by the provider.</exception>
    Public Sub EncryptFile(ByVal inFile As String, ByVal outFile As String, ByVal password As SecureString, ByVal provider As System.Security.Cryptography.SymmetricAlgorithm, ByVal bufferSize As Integer)
        If bufferSize = 0 Then bufferSize = 256

        If inFile Is Nothing OrElse inFile = "" Then
            Throw New ArgumentNullException("inFile", "'inFile' should not be Nothing (null in C#) or String.Empty.")
        End If

        If outFile Is Nothing OrElse outFile = "" Then
            Throw New ArgumentNullException("outFile", "'outFile' should not be Nothing (null in C#) or String.Empty.")
        End If

        If Not File.Exists(inFile) Then
            Throw New FileNotFoundException("The specified file does not exist.", inFile)
        End If

        If password Is Nothing OrElse password.Length = 0 Then
            Throw New ArgumentNullException("password", "'password' should not be Nothing (null in C#) or String.Empty.")
        End If

        Dim inFileStream As New FileStream(inFile, _
                                           FileMode.Open, _
                                           FileAccess.Read, _
                                           FileShare.None, _
                                           bufferSize * 1024 - 1)
        Dim outFileStream As FileStream
        Dim readBytes As Integer
        Dim key() As Byte
        Dim inFileLength As Long
        Dim outStream As CryptoStream
        Dim passwordHeader As String
        Dim passwordHash() As Byte
        Dim bytesTotal As Long
        Dim buffer() As Byte
        Dim cargs As CryptoEventArgs

        Try
            outFileStream = New FileStream(outFile, _
                                           FileMode.Create, _
                                           FileAccess.Write, _
                                           FileShare.None, _
                                           bufferSize * 1024 - 1)
        Catch ex As Exception
            inFileStream.Close()
            Throw ex
        End Try

        If provider Is Nothing Then provider = New RijndaelManaged()

        ReDim key(provider.LegalKeySizes(0).MaxSize \ 8 - 1)
        ReDim buffer(bufferSize * 1024 - 1)

        cargs = New CryptoEventArgs()
        cargs.StartTimeInternal = Now()
        cargs.StatusDescriptionInternal = "Encrypting " & inFile

        provider.BlockSize = provider.LegalBlockSizes(0).MaxSize

        'Convert the secure string (password) to a series of bytes for
        'use as the key parameter
        passwordHash = HashSecureStringToByteArray(password, New System.Security.Cryptography.SHA256Managed())

        'Copy the specified number of start of the hash array to
        'the key array for use by the provider.
        Array.Copy(passwordHash, key, key.Length)

        provider.Key = key
        provider.GenerateIV()

        passwordHeader = HashStringToBase64String(Convert.ToBase64String(passwordHash) & Convert.ToBase64String(provider.IV)).PadRight(127) & Convert.ToBase64String(provider.IV).PadRight(127)

        If TypeOf provider Is System.Security.Cryptography.DESCryptoServiceProvider Then
            passwordHeader &= "01"
        ElseIf TypeOf provider Is System.Security.Cryptography.RC2CryptoServiceProvider Then
            passwordHeader &= "02"
        ElseIf TypeOf provider Is System.Security.Cryptography.TripleDESCryptoServiceProvider Then
            passwordHeader &= "03"
        ElseIf TypeOf provider Is System.Security.Cryptography.RijndaelManaged Then
            passwordHeader &= "04"
        Else
            inFileStream.Close()
            outFileStream.Close()
            File.Delete(outFile)
            Throw New ArgumentException("The provider specified is not supported.", "provider")
        End If

        inFileLength = inFileStream.Length
        cargs.BytesTotalInternal = inFileLength
        RaiseEvent CryptoStarted(Me, cargs)

        outFileStream.Write(System.Text.Encoding.ASCII.GetBytes(passwordHeader), 0, passwordHeader.Length)

        outStream = New CryptoStream(outFileStream, provider.CreateEncryptor(), CryptoStreamMode.Write)

        Try
            While bytesTotal < inFileLength
                readBytes = inFileStream.Read(buffer, 0, buffer.Length)
                bytesTotal += readBytes
                cargs.BytesThisCycleInternal = readBytes
                cargs.BytesDoneInternal = bytesTotal

                outStream.Write(buffer, 0, readBytes)
                cargs.EndTimeInternal = Now()
                RaiseEvent CryptoProgress(Me, cargs)

                If cargs.Cancel Then Exit While
            End While

            outStream.FlushFinalBlock()
        Catch
            inFileStream.Close()
            outFileStream.Close()
            File.Delete(outFile)
            Throw
        End Try
        outStream.Close()
        outStream.Clear()
        outFileStream.Close()
        inFileStream.Close()
        provider.Clear()

        If cargs.Cancel Then
            File.Delete(outFile)
        End If

        cargs.EndTimeInternal = Now()
        RaiseEvent CryptoCompleted(Me, cargs)
        cargs.Dispose()
    End Sub

    ''' <summary>
    ''' Decrypts a file.
    ''' </summary>
    ''' <param name="inFile">The file to decrypt.</param>
    ''' <param name="outFile">The decrypted file resulting from
    ''' decrypting.</param>
    ''' <param name="password">The password used to decrypt
    ''' the file.</param>
    ''' <remarks></remarks>
    Public Sub DecryptFile(ByVal inFile As String, ByVal outFile As String, ByVal password As SecureString)
        DecryptFile(inFile, outFile, password, 0)
    End Sub

    ''' <summary>
    ''' Decrypts a file.
    ''' </summary>
    ''' <param name="inFile">The file to decrypt.</param>
    ''' <param name="outFile">The decrypted file resulting from
    ''' decrypting.</param>
    ''' <param name="password">The password used to decrypt
    ''' the file.</param>
    ''' <param name="bufferSize">The amount of data (in kilobytes)
    ''' to read and write at a time.</param>
    ''' <remarks></remarks>
    ''' <exception cref="FileNotFoundException">The specified file could not be found.</exception>
    ''' <exception cref="Security.Cryptography.CryptographicException">Length of the
    ''' password is less than the minimum legal key length supported by the provider.</exception>
    Public Sub DecryptFile(ByVal inFile As String, ByVal outFile As String, ByVal password As SecureString, ByVal bufferSize As Integer)
        Dim readBytes As Integer
        Dim outStream As CryptoStream
        Dim passwordHeader(255) As Byte
        Dim passwordString As String
        Dim inFileStream As FileStream
        Dim key() As Byte
        Dim inFileLength As Long
        Dim outFileStream As FileStream
        Dim passwordHash() As Byte
        Dim bytesTotal As Long
        Dim buffer() As Byte
        Dim provider As System.Security.Cryptography.SymmetricAlgorithm = Nothing
        Dim cargs As CryptoEventArgs

        If bufferSize = 0 Then bufferSize = 256

        If inFile Is Nothing OrElse inFile = "" Then
            Throw New ArgumentNullException("inFile", "'inFile' should not be Nothing (null in C#) or String.Empty.")
        End If

        If outFile Is Nothing OrElse outFile = "" Then
            Throw New ArgumentNullException("outFile", "'outFile' should not be Nothing (null in C#) or String.Empty.")
        End If

        If Not File.Exists(inFile) Then
            Throw New FileNotFoundException("The specified file does not exist.", inFile)
        End If

        If password Is Nothing OrElse password.Length = 0 Then
            Throw New ArgumentNullException("password", "'password' should not be Nothing (null in C#) or String.Empty.")
        End If

        inFileStream = New FileStream(inFile, _
                                      FileMode.Open, _
                                      FileAccess.Read, _
                                      FileShare.None, _
                                      bufferSize * 1024 - 1)

        If inFileStream.Length = 0 Then
            inFileStream.Close()
            Throw New ArgumentException("The file length cannot be 0.")
        End If

        Try
            outFileStream = New FileStream(outFile, _
                                           FileMode.Create, _
                                           FileAccess.Write, _
                                           FileShare.None, _
                                           bufferSize * 1024 - 1)
        Catch ex As Exception
            inFileStream.Close()
            Throw ex
        End Try

        ReDim buffer(bufferSize * 1024 - 1)

        cargs = New CryptoEventArgs()
        cargs.StartTimeInternal = Now()
        cargs.StatusDescriptionInternal = "Decrypting " & inFile

        inFileLength = inFileStream.Length
        cargs.BytesTotalInternal = inFileLength
        RaiseEvent CryptoStarted(Me, cargs)

#If SELF_DECRYPTOR Then
        ' The self-decryptor reads the .fbx appended to its own EXE.
        inFileStream.Position = 196608
#End If
        bytesTotal = inFileStream.Position

        readBytes = inFileStream.Read(passwordHeader, 0, passwordHeader.Length)
        passwordString = System.Text.Encoding.ASCII.GetString(passwordHeader)

        bytesTotal += readBytes
        cargs.BytesThisCycleInternal = readBytes
        cargs.BytesDoneInternal = bytesTotal
        cargs.EndTimeInternal = Now()
        RaiseEvent CryptoProgress(Me, cargs)

        Select Case passwordString.Substring(passwordString.Length - 2)
            Case "01"
                provider = New DESCryptoServiceProvider()
            Case "02"
                provider = New RC2CryptoServiceProvider()
            Case "03"
                provider = New TripleDESCryptoServiceProvider()
            Case "04"
                provider = New RijndaelManaged()
        End Select

        ReDim key(provider.LegalKeySizes(0).MaxSize \ 8 - 1)

        provider.BlockSize = provider.LegalBlockSizes(0).MaxSize

        'Convert the secure string (password) to a series of bytes for
        'use as the key parameter
        passwordHash = HashSecureStringToByteArray(password, New System.Security.Cryptography.SHA256Managed())

        'Copy the specified number of start of the hash array to
        'the key array for use by the provider.
        Array.Copy(passwordHash, key, key.Length)

        provider.Key = key
        provider.IV = Convert.FromBase64String(passwordString.Substring(127, 127).Trim())

        If passwordString.Substring(0, 127).Trim() <> HashStringToBase64String(Convert.ToBase64String(passwordHash) & Convert.ToBase64String(provider.IV)) Then
            inFileStream.Close()
            outFileStream.Close()
            File.Delete(outFileStream.Name)
            cargs.Dispose()
            provider.Clear()
            Throw New ArgumentException("The password specified is invalid.")
        End If

        outStream = New CryptoStream(outFileStream, provider.CreateDecryptor(), CryptoStreamMode.Write)

        Try
            While bytesTotal < inFileLength
                readBytes = inFileStream.Read(buffer, 0, buffer.Length)
                bytesTotal += readBytes
                cargs.BytesThisCycleInternal = readBytes
                cargs.BytesDoneInternal = bytesTotal

                outStream.Write(buffer, 0, readBytes)
                cargs.EndTimeInternal = Now()
                RaiseEvent CryptoProgress(Me, cargs)

                If cargs.Cancel Then Exit While
            End While

            outStream.FlushFinalBlock()
        Catch
            inFileStream.Close()
            outFileStream.Close()
            File.Delete(outFile)
            Throw
        End Try
        outStream.Close()
        outStream.Clear()
        outFileStream.Close()
        inFileStream.Close()
        provider.Clear()

        If cargs.Cancel Then
            File.Delete(outFile)
        End If

        cargs.EndTimeInternal = Now()
        RaiseEvent CryptoCompleted(Me, cargs)
        cargs.Dispose()
    End Sub

    ''' <summary>
    ''' Encrypts a file for a mobile device (.fbm), with the password as plain text.
    ''' </summary>
    Public Sub EncryptFileMobile(ByVal inFile As String, ByVal outFile As String, ByVal password As String)
        EncryptFile(inFile, outFile, ToSecureString(password))
    End Sub

    ''' <summary>
    ''' Decrypts a file made by EncryptFileMobile (.fbm).
    ''' </summary>
    Public Sub DecryptFileMobile(ByVal inFile As String, ByVal outFile As String, ByVal password As String)
        DecryptFile(inFile, outFile, ToSecureString(password))
    End Sub

    Private Function ToSecureString(ByVal value As String) As SecureString
        Dim result As New SecureString

        For Each c As Char In value
            result.AppendChar(c)
        Next

        result.MakeReadOnly()
        Return result
    End Function

    ''' <summary>
    ''' Hash a file with the SHA-512 algorithm and return the
    ''' result as a string.
    ''' </summary>
    ''' <param name="file">The file to hash.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashFileToBase64String(ByVal file As String) As String
        Return HashFileToBase64String(file, Nothing, 0)
    End Function

    ''' <summary>
    ''' Hash a file and return the result as
    ''' a Base 64 encoded string.
    ''' </summary>
    ''' <param name="file">The file to hash.</param>
    ''' <param name="provider">The System.Security.Cryptography.HashAlgorithm
    ''' to use as a hashing provider.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HashFileToBase64String(ByVal file As String, ByVal provider As System.Security.Cryptography.HashAlgorithm) As String
        Return HashFileToBase64String(file, provider, 0)
    End Function

    ''' <summary>
    ''' Hash a file and return the result as
    ''' a Base 64 encoded string.
    ''' </summary>
    ''' <param name="file">The file to hash.</param>
    ''' <param name="provider">The System.Security.Cryptography.HashAlgorithm
    ''' to use as a hashing provider.</param>
    ''' <param name="bufferSize">The amount of data (in kilobytes)
    ''' to read and write at a time.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <exception cref="FileNotFoundException">The specified file could not be found.</exception>
    Public Function HashFileToBase64String(ByVal file As String, ByVal provider As System.Security.Cryptography.HashAlgorithm, ByVal bufferSize As Integer) As String
        If bufferSize = 0 Then bufferSize = 256

        Dim returnValue As String = Nothing

        If file Is Nothing OrElse file = "" Then
            Throw New ArgumentNullException("file", "'file' should not be Nothing (null in C#) or String.Empty.")
        End If

        If Not IO.File.Exists(file) Then
            Throw New FileNotFoundException("The specified file does not exist.", file)
        End If

        Dim inFileStream As New FileStream(file, _
                                           FileMode.Open, _
                                           FileAccess.Read, _
                                           FileShare.None, _
                                           bufferSize * 1024 - 1)

        If inFileStream.Length = 0 Then
            inFileStream.Close()
            Throw New ArgumentException("The file length cannot be 0.")
        End If

        If provider Is Nothing Then provider = New SHA512Managed()

        Dim inBuffer(bufferSize * 1024 - 1) As Byte
        Dim outBuffer(bufferSize * 1024 - 1) As Byte
        Dim readBytes As Integer
        Dim bytesTotal As Long
        Dim fileLength As Long
        Dim cargs As CryptoEventArgs

        cargs = New CryptoEventArgs()
        cargs.StartTimeInternal = Now()
        cargs.StatusDescriptionInternal = "Calculating hash value for " & file
        fileLength = inFileStream.Length
        cargs.BytesTotalInternal = fileLength
        RaiseEvent CryptoStarted(Me, cargs)

        While bytesTotal < fileLength
            readBytes = inFileStream.Read(inBuffer, 0, inBuffer.Length)
            bytesTotal += readBytes
            cargs.BytesThisCycleInternal = readBytes
            cargs.BytesDoneInternal = bytesTotal

            If bytesTotal <> fileLength Then
                provider.TransformBlock(inBuffer, 0, readBytes, outBuffer, 0)
            Else
                provider.TransformFinalBlock(inBuffer, 0, readBytes)
            End If

            cargs.EndTimeInternal = Now()
            RaiseEvent CryptoProgress(Me, cargs)

            If cargs.Cancel Then Exit While
        End While

        inFileStream.Close()
        If Not cargs.Cancel Then returnValue = Convert.ToBase64String(provider.Hash)
        provider.Clear()

        cargs.EndTimeInternal = Now()
        RaiseEvent CryptoCompleted(Me, cargs)
        cargs.Dispose()

        Return returnValue
    End Function

    ''' <summary>
    ''' Overwrites a file with random data, then with specified
    ''' characters, before deleting the file.
    ''' </summary>
    ''' <param name="file">The file to overwrite, and optionally,
    ''' delete.</param>
    ''' <remarks></remarks>
    Public Sub OverwriteFile(ByVal file As String)
        OverwriteFile(file, 0, True)
    End Sub

    ''' <summary>
    ''' Overwrites a file with random data, then with specified
    ''' characters, before deleting the file.
    ''' </summary>
    ''' <param name="file">The file to overwrite, and optionally,
    ''' delete.</param>
    ''' <param name="bufferSize">The amount of data (in kilobytes)
    ''' to read and write at a time.</param>
    ''' <remarks></remarks>
    Public Sub OverwriteFile(ByVal file As String, ByVal bufferSize As Integer)
        OverwriteFile(file, bufferSize, True)
    End Sub

    ''' <summary>
    ''' Overwrites a file with random data and then with specified
    ''' characters, and optionally deletes the file.
    ''' </summary>
    ''' <param name="file">The file to overwrite, and optionally,
    ''' delete.</param>
    ''' <param name="deleteFile">Determines whether to delete the
    ''' file after overwriting.</param>
    ''' <remarks></remarks>
    Public Sub OverwriteFile(ByVal file As String, ByVal deleteFile As Boolean)
        OverwriteFile(file, 0, deleteFile)
    End Sub

    ''' <summary>
    ''' Overwrites a file with random data and then with specified
    ''' characters, and optionally deletes the file.
    ''' </summary>
    ''' <param name="file">The file to overwrite, and optionally,
    ''' delete.</param>
    ''' <param name="bufferSize">The amount of data (in kilobytes)
    ''' to read and write at a time.</param>
    ''' <param name="deleteFile">Determines whether to delete the
    ''' file after overwriting.</param>
    ''' <remarks></remarks>
    ''' <exception cref="FileNotFoundException">The specified file could not be found.</exception>
    Public Sub OverwriteFile(ByVal file As String, ByVal bufferSize As Integer, ByVal deleteFile As Boolean)
        If bufferSize = 0 Then bufferSize = 256

        If file Is Nothing OrElse file = "" Then
            Throw New ArgumentNullException("file", "'file' should not be Nothing (null in C#) or String.Empty.")
        End If

        If Not IO.File.Exists(file) Then
            Throw New FileNotFoundException("The specified file does not exist.", file)
        End If

        Dim overwriteStream As FileStream

        If deleteFile Then
            overwriteStream = New FileStream(file, _
                                             FileMode.Open, _
                                             FileAccess.Write, _
                                             FileShare.None, _
                                             bufferSize * 1024 - 1, _
                                             FileOptions.WriteThrough)
        Else
            overwriteStream = New FileStream(file, _
                                             FileMode.Open, _
                                             FileAccess.Write, _
                                             FileShare.None, _
                                             bufferSize * 1024 - 1)
        End If

        If overwriteStream Is Nothing Then
            Throw New IOException("The file could not be opened for overwriting.")
        End If

        If overwriteStream.Length = 0 Then
            overwriteStream.Close()

            If deleteFile Then DeleteFromDisk(file)

            Exit Sub
        End If

        Dim fileLength As Long
        Dim bytesOverwritten As Long
        Dim randomGenerator As System.Security.Cryptography.RandomNumberGenerator
        Dim buffer() As Byte
        randomGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
        ReDim buffer(bufferSize * 1024 - 1)

        randomGenerator.GetBytes(buffer)

        Dim cargs As New CryptoEventArgs()
        cargs.StartTimeInternal = Now()
        cargs.StatusDescriptionInternal = "Overwriting " & file & " with random bytes"

        fileLength = overwriteStream.Length

        cargs.BytesTotalInternal = fileLength

        RaiseEvent CryptoStarted(Me, cargs)

        While bytesOverwritten < fileLength
            If fileLength - bytesOverwritten < buffer.Length Then
                ReDim buffer(Convert.ToInt32(fileLength - bytesOverwritten - 1))

                randomGenerator.GetBytes(buffer)
            End If

            overwriteStream.Write(buffer, 0, buffer.Length)

            bytesOverwritten += buffer.Length

            cargs.BytesThisCycleInternal = buffer.Length
            cargs.BytesDoneInternal = bytesOverwritten
            cargs.EndTimeInternal = Now()

            RaiseEvent CryptoProgress(Me, cargs)

            If cargs.Cancel Then Exit While
        End While

        overwriteStream.Close()

        If Not cargs.Cancel Then
            overwriteStream = New FileStream(file, _
                                             FileMode.Open, _
                                             FileAccess.Write, _
                                             FileShare.None, _
                                             bufferSize * 1024 - 1, _
                                             FileOptions.WriteThrough)

            ReDim buffer(bufferSize * 1024 - 1)

            For index As Integer = 0 To buffer.Length - 1
                buffer(index) = 255
            Next

            cargs = New CryptoEventArgs()
            cargs.StartTimeInternal = Now()
            cargs.StatusDescriptionInternal = "Overwriting " & file & " with byte 255"

            fileLength = overwriteStream.Length

            cargs.BytesTotalInternal = fileLength

            RaiseEvent CryptoStarted(Me, cargs)

            bytesOverwritten = 0

            While bytesOverwritten < fileLength
                If fileLength - bytesOverwritten < buffer.Length Then
                    ReDim buffer(Convert.ToInt32(fileLength - bytesOverwritten - 1))

                    For index As Integer = 0 To buffer.Length - 1
                        buffer(index) = 255
                    Next
                End If

                overwriteStream.Write(buffer, 0, buffer.Length)

                bytesOverwritten += buffer.Length

                cargs.BytesThisCycleInternal = buffer.Length
                cargs.BytesDoneInternal = bytesOverwritten
                cargs.EndTimeInternal = Now()

                RaiseEvent CryptoProgress(Me, cargs)

                If cargs.Cancel Then Exit While
            End While

            overwriteStream.Close()
        End If

        If Not cargs.Cancel Then
            overwriteStream = New FileStream(file, _
                                             FileMode.Open, _
                                             FileAccess.Write, _
                                             FileShare.None, _
                                             bufferSize * 1024 - 1, _
                                             FileOptions.WriteThrough)
            ReDim buffer(bufferSize * 1024 - 1)

            cargs = New CryptoEventArgs()
            cargs.StartTimeInternal = Now()
            cargs.StatusDescriptionInternal = "Overwriting " & file & " with byte 0"

            fileLength = overwriteStream.Length

            cargs.BytesTotalInternal = fileLength

            RaiseEvent CryptoStarted(Me, cargs)

            bytesOverwritten = 0

            While bytesOverwritten < fileLength
                If fileLength - bytesOverwritten < buffer.Length Then ReDim buffer(Convert.ToInt32(fileLength - bytesOverwritten - 1))

                overwriteStream.Write(buffer, 0, buffer.Length)

                bytesOverwritten += buffer.Length

                cargs.BytesThisCycleInternal = buffer.Length
                cargs.BytesDoneInternal = bytesOverwritten
                cargs.EndTimeInternal = Now()

                RaiseEvent CryptoProgress(Me, cargs)

                If cargs.Cancel Then Exit While
            End While

            overwriteStream.Close()
        End If

        If deleteFile AndAlso Not cargs.Cancel Then
            DeleteFromDisk(file)
        End If

        cargs.EndTimeInternal = Now()
        RaiseEvent CryptoCompleted(Me, cargs)
        cargs.Dispose()
    End Sub

    ''' <summary>
    ''' Compresses the specified file using the GZip
    ''' algorithm.
    ''' </summary>
    ''' <param name="inFile">The file to compress.</param>
    ''' <param name="outFile">The file resulting from compression.</param>
    ''' <remarks></remarks>
    Public Sub CompressFile(ByVal inFile As String, ByVal outFile As String)
        CompressFile(inFile, outFile, 0)
    End Sub

    ''' <summary>
    ''' Compresses the specified file using the GZip
    ''' algorithm.
    ''' </summary>
    ''' <param name="inFile">The file to compress.</param>
    ''' <param name="outFile">The file resulting from compression.</param>
    ''' <param name="bufferSize">The amount of data (in kilobytes)
    ''' to read and write at a time.</param>
    ''' <remarks></remarks>
    ''' <exception cref="FileNotFoundException">The specified file could not be found.</exception>
    Public Sub CompressFile(ByVal inFile As String, ByVal outFile As String, ByVal bufferSize As Integer)
        If bufferSize = 0 Then bufferSize = 256

        If inFile Is Nothing OrElse inFile = "" Then
            Throw New ArgumentNullException("inFile", "'inFile' should not be Nothing (null in C#) or String.Empty.")
        End If

        If outFile Is Nothing OrElse outFile = "" Then
            Throw New ArgumentNullException("outFile", "'outFile' should not be Nothing (null in C#) or String.Empty.")
        End If

        If Not File.Exists(inFile) Then
            Throw New FileNotFoundException("The specified file does not exist.", inFile)
        End If

        Dim inFileStream As New FileStream(inFile, _
                                           FileMode.Open, _
                                           FileAccess.Read, _
                                           FileShare.None, _
                                           bufferSize * 1024 - 1)
        Dim outFileStream As FileStream
        Dim readBytes As Integer
        Dim compressStream As GZipStream
        Dim bytesTotal As Long
        Dim fileLength As Long
        Dim buffer() As Byte
        Dim cargs As CryptoEventArgs

        Try
            outFileStream = New FileStream(outFile, _
                                           FileMode.Create, _
                                           FileAccess.Write, _
                                           FileShare.None, _
                                           bufferSize * 1024 - 1)
        Catch ex As Exception
            inFileStream.Close()
            Throw ex
        End Try

        compressStream = New GZipStream(outFileStream, _
                                        CompressionMode.Compress)

        ReDim buffer(bufferSize * 1024 - 1)

        cargs = New CryptoEventArgs()
        cargs.StartTimeInternal = Now()
        cargs.StatusDescriptionInternal = "Compressing " & inFile

        fileLength = inFileStream.Length
        cargs.BytesTotalInternal = fileLength
        RaiseEvent CryptoStarted(Me, cargs)

        While bytesTotal < fileLength
            readBytes = inFileStream.Read(buffer, 0, buffer.Length)
            bytesTotal += readBytes
            cargs.BytesThisCycleInternal = readBytes
            cargs.BytesDoneInternal = bytesTotal

            compressStream.Write(buffer, 0, readBytes)
            cargs.EndTimeInternal = Now()
            RaiseEvent CryptoProgress(Me, cargs)

            If cargs.Cancel Then Exit While
        End While

        compressStream.Flush()
        compressStream.Close()
        outFileStream.Close()
        inFileStream.Close()
        If cargs.Cancel Then
            File.Delete(outFile)
        End If
        cargs.EndTimeInternal = Now()
        RaiseEvent CryptoCompleted(Me, cargs)
        cargs.Dispose()
    End Sub

    ''' <summary>
    ''' Decompresses a file using the GZip algorithm.
    ''' </summary>
    ''' <param name="inFile">The file to decompress.</param>
    ''' <param name="outFile">The file resulting from decompression.</param>
    ''' <remarks></remarks>
    Public Sub DecompressFile(ByVal inFile As String, ByVal outFile As String)
        DecompressFile(inFile, outFile, 0)
    End Sub

    ''' <summary>
    ''' Decompresses a file using the GZip algorithm.
    ''' </summary>
    ''' <param name="inFile">The file to decompress.</param>
    ''' <param name="outFile">The file resulting from decompression.</param>
    ''' <param name="bufferSize">The amount of data (in kilobytes)
    ''' to read and write at a time.</param>
    ''' <remarks></remarks>
    ''' <exception cref="FileNotFoundException">The specified file could not be found.</exception>
    Public Sub DecompressFile(ByVal inFile As String, ByVal outFile As String, ByVal bufferSize As Integer)
        If bufferSize = 0 Then bufferSize = 256

        If inFile Is Nothing OrElse inFile = "" Then
            Throw New ArgumentNullException("inFile", "'inFile' should not be Nothing (null in C#) or String.Empty.")
        End If

        If outFile Is Nothing OrElse outFile = "" Then
            Throw New ArgumentNullException("outFile", "'outFile' should not be Nothing (null in C#) or String.Empty.")
        End If

        If Not File.Exists(inFile) Then
            Throw New FileNotFoundException("The specified file does not exist.", inFile)
        End If

        Dim inFileStream As New FileStream(inFile, _
                                           FileMode.Open, _
                                           FileAccess.Read, _
                                           FileShare.None, _
                                           bufferSize * 1024 - 1)
        Dim readBytes As Integer
        Dim bytesDone As Long
        Dim outFileStream As FileStream
        Dim compressStream As GZipStream
        Dim fileLength As Long
        Dim buffer() As Byte
        Dim cargs As CryptoEventArgs

        Try
            outFileStream = New FileStream(outFile, _
                                           FileMode.Create, _
                                           FileAccess.ReadWrite, _
                                           FileShare.None, _
                                           bufferSize * 1024 - 1)
        Catch ex As Exception
            inFileStream.Close()
            Throw ex
        End Try

        compressStream = New GZipStream(inFileStream, _
                                        CompressionMode.Decompress)

        ReDim buffer(bufferSize * 1024 - 1)

        cargs = New CryptoEventArgs()
        cargs.StartTimeInternal = Now()
        cargs.StatusDescriptionInternal = "Decompressing " & inFile

        fileLength = inFileStream.Length
        cargs.BytesTotalInternal = fileLength
        RaiseEvent CryptoStarted(Me, cargs)

        While bytesDone < fileLength OrElse readBytes > 0
            readBytes = compressStream.Read(buffer, 0, buffer.Length)
            cargs.BytesThisCycleInternal = inFileStream.Position - bytesDone
            bytesDone = inFileStream.Position
            cargs.BytesDoneInternal = bytesDone

            outFileStream.Write(buffer, 0, readBytes)
            cargs.EndTimeInternal = Now()
            RaiseEvent CryptoProgress(Me, cargs)

            If cargs.Cancel Then Exit While
        End While

        compressStream.Close()
        outFileStream.Close()
        inFileStream.Close()
        If cargs.Cancel Then
            File.Delete(outFile)
        End If
        cargs.EndTimeInternal = Now()
        RaiseEvent CryptoCompleted(Me, cargs)
        cargs.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes a file or folder by overwriting data in its name.
    ''' </summary>
    ''' <param name="path">The file or folder to securely delete.</param>
    ''' <remarks></remarks>
    ''' <exception cref="Exception">The folder still contains files and/or sub-folders.</exception>
    Public Sub DeleteFromDisk(ByVal path As String)
        Dim hash As String
        Dim nameLength, pass As Integer
        Dim InvalidFileChar As Char

        If Directory.Exists(path) Then
            If Directory.GetFiles(path).Length = 0 Then
                nameLength = IO.Path.GetFileName(path).Length

                For pass = 1 To 25
                    hash = HashStringToBase64String(path)

                    For Each InvalidFileChar In IO.Path.GetInvalidFileNameChars()
                        hash = hash.Replace(InvalidFileChar, "")
                    Next

                    Try
                        hash = hash.Substring(0, nameLength)
                    Catch
                    End Try

                    My.Computer.FileSystem.RenameDirectory(path, hash)

                    path = IO.Path.Combine(IO.Path.GetDirectoryName(path), hash)
                Next

                Directory.Delete(path)
            Else
                Throw New Exception("The folder still contains files and/or sub-folders.")
            End If
        ElseIf File.Exists(path) Then
            nameLength = IO.Path.GetFileName(path).Length

            For pass = 1 To 25
                hash = HashStringToBase64String(path)

                For Each InvalidFileChar In System.IO.Path.GetInvalidFileNameChars()
                    hash = hash.Replace(InvalidFileChar, "")
                Next

                Try
                    hash = hash.Substring(0, nameLength)
                Catch
                End Try

                My.Computer.FileSystem.RenameFile(path, hash)

                path = IO.Path.Combine(IO.Path.GetDirectoryName(path), hash)
            Next

            File.Delete(path)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the free space in the specified drive.
    ''' </summary>
    ''' <param name="drive">The drive whose free space you want
    ''' to overwrite.</param>
    ''' <remarks></remarks>
    Public Sub OverwriteFreeSpace(ByVal drive As String)
        OverwriteFreeSpace(drive, 0)
    End Sub

    ''' <summary>
    ''' Overwrites the free space in the specified drive.
    ''' </summary>
    ''' <param name="drive">The drive whose free space you want
    ''' to overwrite.</param>
    ''' <param name="bufferSize">The amount of data (in kilobytes)
    ''' to read and write at a time.</param>
    ''' <remarks></remarks>
    ''' <exception cref="ArgumentException">The specified drive is not valid for this operation.</exception>
    Public Sub OverwriteFreeSpace(ByVal drive As String, ByVal bufferSize As Integer)
        If bufferSize = 0 Then bufferSize = 256

        If drive Is Nothing OrElse drive = "" Then
            Throw New ArgumentNullException("drive", "'drive' should not be Nothing (null in C#) or String.Empty.")
        End If

        Dim dinfo As New IO.DriveInfo(drive)

        If dinfo Is Nothing OrElse dinfo.DriveType = IO.DriveType.CDRom OrElse dinfo.DriveType = IO.DriveType.Network OrElse dinfo.DriveType = IO.DriveType.NoRootDirectory OrElse _
        dinfo.DriveType = IO.DriveType.Ram OrElse dinfo.DriveType = IO.DriveType.Unknown OrElse Not dinfo.IsReady Then
            Throw New ArgumentException("The specified drive is not valid for this operation.", "drive")
        End If

        Dim tempFile As String = IO.Path.Combine(dinfo.RootDirectory.FullName, "fbtemp.tmp")
        Dim tempStream As New FileStream(tempFile, _
                                         FileMode.Create, _
                                         FileAccess.Write, _
                                         FileShare.None, _
                                         bufferSize * 1024 - 1, _
                                         FileOptions.WriteThrough)

        If tempStream Is Nothing Then
            Throw New IOException("The temporary file could not be opened for overwriting.")
        End If

        Try
            Dim totalBytes As Long
            Dim randomGenerator As System.Security.Cryptography.RandomNumberGenerator
            Dim buffer() As Byte
            randomGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
            ReDim buffer(bufferSize * 1024 - 1)

            randomGenerator.GetBytes(buffer)

            Dim cargs As New CryptoEventArgs()
            cargs.StartTimeInternal = Now()
            cargs.StatusDescriptionInternal = "Overwriting " & tempFile & " with random bytes"

            totalBytes = dinfo.AvailableFreeSpace

            cargs.BytesTotalInternal = totalBytes

            RaiseEvent CryptoStarted(Me, cargs)

            While dinfo.AvailableFreeSpace > 0
                If buffer.Length > dinfo.AvailableFreeSpace Then
                    ReDim buffer(Convert.ToInt32(dinfo.AvailableFreeSpace - 1))

                    randomGenerator.GetBytes(buffer)

                    tempStream.Write(buffer, 0, buffer.Length)

                    cargs.BytesThisCycleInternal = buffer.Length
                    cargs.BytesDoneInternal = totalBytes
                    cargs.EndTimeInternal = Now()

                    RaiseEvent CryptoProgress(Me, cargs)

                    Exit While
                Else
                    tempStream.Write(buffer, 0, buffer.Length)

                    cargs.BytesThisCycleInternal = buffer.Length
                    cargs.BytesDoneInternal = totalBytes - dinfo.AvailableFreeSpace
                    cargs.EndTimeInternal = Now()

                    RaiseEvent CryptoProgress(Me, cargs)
                End If

                If cargs.Cancel Then Exit While
            End While

            tempStream.Close()

            Try
                File.Delete(tempFile)
            Catch
            End Try

            If Not cargs.Cancel Then
                tempStream = New FileStream(tempFile, _
                                            FileMode.Create, _
                                            FileAccess.Write, _
                                            FileShare.None, _
                                            bufferSize * 1024 - 1, _
                                            FileOptions.WriteThrough)

                ReDim buffer(bufferSize * 1024 - 1)

                For index As Integer = 0 To buffer.Length - 1
                    buffer(index) = 255
                Next

                cargs = New CryptoEventArgs()
                cargs.StartTimeInternal = Now()
                cargs.StatusDescriptionInternal = "Overwriting " & tempFile & " with byte 255"

                totalBytes = dinfo.AvailableFreeSpace

                cargs.BytesTotalInternal = totalBytes

                RaiseEvent CryptoStarted(Me, cargs)

                While dinfo.AvailableFreeSpace > 0
                    If buffer.Length > dinfo.AvailableFreeSpace Then
                        ReDim buffer(Convert.ToInt32(dinfo.AvailableFreeSpace - 1))

                        For index As Integer = 0 To buffer.Length - 1
                            buffer(index) = 255
                        Next

                        tempStream.Write(buffer, 0, buffer.Length)

                        cargs.BytesThisCycleInternal = buffer.Length
                        cargs.BytesDoneInternal = totalBytes
                        cargs.EndTimeInternal = Now()

                        RaiseEvent CryptoProgress(Me, cargs)

                        Exit While
                    Else
                        tempStream.Write(buffer, 0, buffer.Length)

                        cargs.BytesThisCycleInternal = buffer.Length
                        cargs.BytesDoneInternal = totalBytes - dinfo.AvailableFreeSpace
                        cargs.EndTimeInternal = Now()

                        RaiseEvent CryptoProgress(Me, cargs)
                    End If

                    If cargs.Cancel Then Exit While
                End While

                tempStream.Close()
            End If

            Try
                File.Delete(tempFile)
            Catch
            End Try

            If Not cargs.Cancel Then
                tempStream = New FileStream(tempFile, _
                                            FileMode.Create, _
                                            FileAccess.Write, _
                                            FileShare.None, _
                                            bufferSize * 1024 - 1, _
                                            FileOptions.WriteThrough)

                ReDim buffer(bufferSize * 1024 - 1)

                cargs = New CryptoEventArgs()
                cargs.StartTimeInternal = Now()
                cargs.StatusDescriptionInternal = "Overwriting " & tempFile & " with byte 0"

                totalBytes = dinfo.AvailableFreeSpace

                cargs.BytesTotalInternal = totalBytes

                RaiseEvent CryptoStarted(Me, cargs)

                While dinfo.AvailableFreeSpace > 0
                    If buffer.Length > dinfo.AvailableFreeSpace Then
                        ReDim buffer(Convert.ToInt32(dinfo.AvailableFreeSpace - 1))

                        tempStream.Write(buffer, 0, buffer.Length)

                        cargs.BytesThisCycleInternal = buffer.Length
                        cargs.BytesDoneInternal = totalBytes
                        cargs.EndTimeInternal = Now()

                        RaiseEvent CryptoProgress(Me, cargs)

                        Exit While
                    Else
                        tempStream.Write(buffer, 0, buffer.Length)

                        cargs.BytesThisCycleInternal = buffer.Length
                        cargs.BytesDoneInternal = totalBytes - dinfo.AvailableFreeSpace
                        cargs.EndTimeInternal = Now()

                        RaiseEvent CryptoProgress(Me, cargs)
                    End If

                    If cargs.Cancel Then Exit While
                End While

                tempStream.Close()
            End If

            Try
                File.Delete(tempFile)
            Catch
            End Try

            cargs.EndTimeInternal = Now()
            RaiseEvent CryptoCompleted(Me, cargs)
            cargs.Dispose()
        Catch
            ' A failed write, such as on a full drive, must not leave the drive filled.
            Try
                tempStream.Close()
            Catch
            End Try
            File.Delete(tempFile)
            Throw
        End Try
    End Sub
#End Region

#Region "IDisposable"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub
#End Region

#Region "Events"
    Public Event CryptoStarted(ByVal sender As Object, ByVal e As CryptoEventArgs)
    Public Event CryptoProgress(ByVal sender As Object, ByVal e As CryptoEventArgs)
    Public Event CryptoCompleted(ByVal sender As Object, ByVal e As CryptoEventArgs)
#End Region

End Class
