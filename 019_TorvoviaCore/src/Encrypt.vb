Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices.Marshal
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography

Public Class Encrypt
  '* class for encryption / decryption
  '* Class code partially based on samples at
  '*       http://msdn2.microsoft.com/en-us/library/system.security.cryptography.desCryptoServiceProvider(VS.80).aspx
  '*       http://www.codeproject.com/KB/database/Connection_Strings.aspx?msg=2825190#xx2825190xx
  Private Const nOFFSET_ZERO As Integer = 0
  Private mbExternalPasswordInitialized As Boolean = False
  Private mszErrorWindowsDescription As String = ""
  Private mszErrorWindowsNumberByString As String = ""
  Private mszErrorResourceDescription As String = ""
  '* class-level password
  Private marrwKey As Byte()
  Private marrwIV As Byte()

  Public ReadOnly Property ExternalPasswordInitialized As Boolean
    Get
      ExternalPasswordInitialized = mbExternalPasswordInitialized
    End Get
  End Property
  Public Enum eCRYPTO_RESULT
    crSuccess = 0
    crBadPassword = 1
    crStringEmpty = 2
    crFileNotFound = 3
    crFilePermissionsBad = 4
    crTempFileError = 5
    crUnableToInstantiateCryptoNamespace = 6
    crCryptographicUnexpectedOperationException = 7
    crWindowsErrorOccured = 8
  End Enum
  Public Enum eERROR_TYPE_REQUIRED
    etrWindowsNumber = 0
    etrWindowsDescription = 1
    etrWindowsBoth = 2
    etrResourceDescription = 3
  End Enum
  '* method to initialize the keys with a user-specified password
  Public Function SetKeys(ByRef szPassword As String) As eCRYPTO_RESULT
    '* initializes the password with a user-specified password
    '* the password can be destroyed or left unaltered depending
    '* on the encryption requirements
    '* @param szPassword - password to initialize with
    Dim i As Integer
    Dim l As Integer
    Try
      l = szPassword.Length
      If l < 8 Then
        SetKeys = eCRYPTO_RESULT.crBadPassword
        Exit Function
      End If
      marrwKey = Nothing
      ReDim marrwKey(0 To 7)
      '* copy the first eight characters of the password into the key
      For i = 0 To 7
        marrwKey(i) = CByte(Asc(szPassword.Substring(i, 1)))
      Next
      '* destroy the incoming password by changing all its characters to space
      szPassword = New String(Chr(32), l)
      '* indicate the user-specifed key has been initialized
      mbExternalPasswordInitialized = True
      SetKeys = eCRYPTO_RESULT.crSuccess
    Catch
      '* an error has occured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_KEY_SET"
      Err.Clear()
      SetKeys = eCRYPTO_RESULT.crWindowsErrorOccured
    End Try
  End Function
  '* method to encrypt a block of memory
  Public Function EncryptBlock(ByRef szBlock As String) As eCRYPTO_RESULT
    '* encrypt the string passed in
    '* @param szBlock - string to be encrypted; results will be placed back in this var
    Dim byteIn As Byte()
    Dim byteBuffer As Byte()
    Dim msInput As MemoryStream
    Dim msOut As MemoryStream
    Dim objDESCryptoService As DESCryptoServiceProvider
    Dim objEncryptor As ICryptoTransform
    Dim objCryptoStream As CryptoStream
    Dim i As Integer
    Dim uniEncoding As UnicodeEncoding
    '* check for valid args
    If szBlock = "" Then
      EncryptBlock = eCRYPTO_RESULT.crStringEmpty
      Exit Function
    End If
    '* initialize the password if not previously
    If Not mbExternalPasswordInitialized Then pvteSetKeys()
    '* pre-expansion check         OK 20110924
    '* look for a network-path (.startswith("\\")
    '* OR look for a local-path containing a ":\"
    If szBlock.Length > 2 Then
      If szBlock.StartsWith("\\") And Not IsNumeric(szBlock.Substring(2, 1)) Then
      ElseIf Not IsNumeric(szBlock.Substring(0, 1)) And
        szBlock.Substring(1, 2) = ":\" Then
      End If
    End If
    '* perform the encryption
    Try
      '* instantiate encoding object
      uniEncoding = New UnicodeEncoding
      '* convert the incoming data to bytes
      byteIn = uniEncoding.GetBytes(szBlock)
      '* create memory streams mapped to the data bytes
      msInput = New MemoryStream(byteIn, True)
      msOut = New MemoryStream
      '* attempt to create the encryptors
      Try
        objDESCryptoService = New DESCryptoServiceProvider
        '* The 1st key is used as private key and the private IV
        objEncryptor = objDESCryptoService.CreateEncryptor(marrwKey, marrwIV)
        '* the Encryptor and streams used by this
        objCryptoStream = New CryptoStream(msOut,
                                         objEncryptor,
                                         CryptoStreamMode.Write)
      Catch ex As Exception
        EncryptBlock = eCRYPTO_RESULT.crUnableToInstantiateCryptoNamespace
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_INIT"
        Exit Function
      End Try
      ReDim byteBuffer(0 To (CInt(msInput.Length) - 1))
      i = msInput.Read(byteBuffer, 0, CInt(msInput.Length))
      '* encrypt
      Try
        '* write the encrypted data to the memstream
        objCryptoStream.Write(byteBuffer, 0, i)
      Catch e As CryptographicException
        EncryptBlock = eCRYPTO_RESULT.crBadPassword
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_BAD"
        Exit Function
      End Try
      objCryptoStream.Close()
      byteIn = Nothing
      byteIn = msOut.ToArray
      szBlock = uniEncoding.GetString(byteIn, 0, byteIn.Length)
      EncryptBlock = eCRYPTO_RESULT.crSuccess
      '* release the working objects
      byteBuffer = Nothing
      byteIn = Nothing
      msInput = Nothing
      msOut = Nothing
      objCryptoStream = Nothing
      objEncryptor = Nothing
      uniEncoding = Nothing
    Catch excryptUnexp As CryptographicUnexpectedOperationException
      '* an error has occured
      '* Example: cryptographic unexpected operation exception
      '* Other exceptions may occur both here or with earlier statements in this
      '* module...
      EncryptBlock = eCRYPTO_RESULT.crCryptographicUnexpectedOperationException
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_CRY_UNEXP"
    Catch
      '* an error has occured
      EncryptBlock = eCRYPTO_RESULT.crWindowsErrorOccured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_WIN_ERROR"
    End Try
  End Function
  '* method to encrypt a block of memory
  Public Function EncryptBlock(ByRef szBlock As Byte()) As eCRYPTO_RESULT
    '* encrypt the byte-array passed in
    '* @param szBlock - byte-array to be encrypted; results will be placed back in this var
    Dim i As Integer
    Dim objDESCryptoService As DESCryptoServiceProvider
    Dim objEncryptor As ICryptoTransform
    Dim objCryptoStream As CryptoStream
    Dim msInput As New MemoryStream(szBlock, True)
    Dim msOut As New MemoryStream
    '* create a byte-array to relay to the encryption engine
    Dim byteIn(0 To (CInt(msInput.Length) - 1)) As Byte
    '* initialize the password if not previously
    If Not mbExternalPasswordInitialized Then pvteSetKeys()
    '* perform the encryption
    Try
      Try
        '* attempt to create the encryptors
        objDESCryptoService = New DESCryptoServiceProvider
        '* The 1st key is used as private key and the private IV
        objEncryptor = objDESCryptoService.CreateEncryptor(marrwKey, marrwIV)
        '* the Encryptor and streams used by this
        objCryptoStream = New CryptoStream(msOut,
                                         objEncryptor,
                                         CryptoStreamMode.Write)
      Catch ex As CryptographicException
        EncryptBlock = eCRYPTO_RESULT.crUnableToInstantiateCryptoNamespace
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_INIT"
        Exit Function
      End Try
      i = msInput.Read(byteIn, 0, CInt(msInput.Length))
      '* encrypt
      Try
        '* write the encrypted data to the memstream
        objCryptoStream.Write(byteIn, 0, i)
      Catch e As CryptographicException
        EncryptBlock = eCRYPTO_RESULT.crBadPassword
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_BAD"
        Exit Function
      End Try
      objCryptoStream.Close()
      '* replace the incoming byte-array with the encrypted results
      szBlock = Nothing
      szBlock = msOut.ToArray
      EncryptBlock = eCRYPTO_RESULT.crSuccess
    Catch cexcUnexpected As CryptographicUnexpectedOperationException
      '* an error has occured
      '* Example: cryptographic unexpected operation exception
      '* Other exceptions may occur both here or with earlier statements in this
      '* module...
      EncryptBlock = eCRYPTO_RESULT.crCryptographicUnexpectedOperationException
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_CRY_UNEXP"
    Catch
      '* an error has occured
      EncryptBlock = eCRYPTO_RESULT.crWindowsErrorOccured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_WIN_ERROR"
    End Try
    byteIn = Nothing
    msInput = Nothing
    msOut = Nothing
    objCryptoStream = Nothing
    objEncryptor = Nothing
  End Function
  Public Function EncryptBlock(ByRef msBlock As MemoryStream) As eCRYPTO_RESULT
    '* encrypt the miostream passed in
    '* note that the incoming miostream is discarded and relaced with
    '* a new encrypted one
    '*
    '* @param msBlock - stream to be encrypted; results will be placed
    '*                  back in this var
    Dim i As Integer
    Dim objDESCryptoService As DESCryptoServiceProvider = Nothing
    Dim objEncryptor As ICryptoTransform = Nothing
    Dim objCryptoStream As CryptoStream = Nothing
    Dim msOut As New MemoryStream
    '* create a byte-array to relay to the encryption engine
    Dim byteIn(0 To (CInt(msBlock.Length) - 1)) As Byte
    '* initialize the password if not previously
    If Not mbExternalPasswordInitialized Then pvteSetKeys()
    '* perform the encryption
    Try
      Try
        '* attempt to create the encryptors
        objDESCryptoService = New DESCryptoServiceProvider
        '* The 1st key is used as private key and the private IV
        objEncryptor = objDESCryptoService.CreateEncryptor(marrwKey, marrwIV)
        '* the Encryptor and streams used by this
        objCryptoStream = New CryptoStream(msOut,
                                         objEncryptor,
                                         CryptoStreamMode.Write)
      Catch ex As CryptographicException
        EncryptBlock = eCRYPTO_RESULT.crUnableToInstantiateCryptoNamespace
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_INIT"
        Exit Function
      End Try
      msBlock.Seek(0, SeekOrigin.Begin)
      i = msBlock.Read(byteIn, 0, CInt(msBlock.Length))
      '* encrypt
      Try
        '* write the encrypted data to the memstream
        objCryptoStream.Write(byteIn, 0, i)
      Catch e As CryptographicException
        EncryptBlock = eCRYPTO_RESULT.crBadPassword
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_BAD"
        Exit Function
      End Try
      '* Commit the byte-array to the crypto stream
      objCryptoStream.FlushFinalBlock()
      '* copy the encrypted bytes into a byte array object
      byteIn = Nothing
      byteIn = msOut.ToArray
      msBlock = New MemoryStream(byteIn)
      '* get rid of the encryption objects
      objCryptoStream.Close()
      EncryptBlock = eCRYPTO_RESULT.crSuccess
    Catch cexcUnexpected As CryptographicUnexpectedOperationException
      '* an error has occured
      '* Example: cryptographic unexpected operation exception
      '* Other exceptions may occur both here or with earlier statements in this
      '* module...
      EncryptBlock = eCRYPTO_RESULT.crCryptographicUnexpectedOperationException
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_CRY_UNEXP"
    Catch
      '* an error has occured
      EncryptBlock = eCRYPTO_RESULT.crWindowsErrorOccured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_WIN_ERROR"
    End Try
    byteIn = Nothing
    msOut = Nothing
    If Not (objCryptoStream Is Nothing) Then
      objCryptoStream.Close()
      objCryptoStream = Nothing
    End If
    If Not (objEncryptor Is Nothing) Then
      objEncryptor.Dispose()
      objEncryptor = Nothing
    End If
    If Not (objDESCryptoService Is Nothing) Then
      objDESCryptoService.Clear()
      objDESCryptoService = Nothing
    End If
  End Function
  '* method to decrypt a block of memory
  Public Function Decrypt(ByRef szBlock As String) As eCRYPTO_RESULT
    '* decrypts the string passed in
    '*
    '* @param szBlock - string to be deecrypted; results will be placed
    '*                  back in this var
    Dim byteIn As Byte()
    Dim byteBuffer As Byte()
    Dim msInput As MemoryStream
    Dim msOut As MemoryStream
    Dim objDESCryptoService As DESCryptoServiceProvider
    Dim objDecryptor As ICryptoTransform
    Dim objCryptoStream As CryptoStream
    Dim uniEncoding As UnicodeEncoding
    Dim i As Integer
    If szBlock = "" Then
      Decrypt = eCRYPTO_RESULT.crStringEmpty
      Exit Function
    End If
    '* initialize the password if not previously
    If Not mbExternalPasswordInitialized Then pvteSetKeys()
    '* perform the decryption
    Try
      '* instantiate encoding object
      uniEncoding = New UnicodeEncoding
      '* convert the incoming data to bytes
      byteIn = uniEncoding.GetBytes(szBlock)
      '* create memory streams mapped to the data bytes
      msInput = New MemoryStream(byteIn, True)
      msOut = New MemoryStream
      '* attempt to create the decryptors
      Try
        objDESCryptoService = New DESCryptoServiceProvider
        '* the 1st key is used as private key and the private IV
        objDecryptor = objDESCryptoService.CreateDecryptor(marrwKey, marrwIV)
        '* the Decryptor and stream used by this
        objCryptoStream = New CryptoStream(msInput,
                                         objDecryptor,
                                         CryptoStreamMode.Read)
      Catch
        Decrypt = eCRYPTO_RESULT.crUnableToInstantiateCryptoNamespace
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_INIT"
        Exit Function
      End Try
      ReDim byteBuffer(0 To (CInt(msInput.Length) - 1))
      '* Decrypt
      Try
        '* read the data and perform the selection
        i = objCryptoStream.Read(byteBuffer, 0, CInt(msInput.Length))
      Catch exc As CryptographicException
        Decrypt = eCRYPTO_RESULT.crBadPassword
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_BAD"
        Exit Function
      End Try
      '* Copy the data bytes into the out-memory stream
      msOut.Write(byteBuffer, 0, i)
      byteIn = Nothing
      byteIn = msOut.ToArray
      szBlock = uniEncoding.GetString(byteIn, 0, byteIn.Length)
      Decrypt = eCRYPTO_RESULT.crSuccess
      '* release the working objects
      byteBuffer = Nothing
      byteIn = Nothing
      msInput = Nothing
      msOut = Nothing
      objDecryptor = Nothing
      objCryptoStream = Nothing
      uniEncoding = Nothing
    Catch excryptUnexp As CryptographicUnexpectedOperationException
      '* an error has occured
      '* Example: cryptographic unexpected operation exception
      '* Other exceptions may occur both here or with earlier statements in this
      '* module...
      Decrypt = eCRYPTO_RESULT.crCryptographicUnexpectedOperationException
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_CRY_UNEXP"
    Catch exc As Exception
      '* an error has occured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_WIN_ERROR"
      Decrypt = eCRYPTO_RESULT.crWindowsErrorOccured
    End Try
  End Function
  Public Function Decrypt(ByRef szBlock As Byte()) As eCRYPTO_RESULT
    '* decrypt the byte-array passed in
    '*
    '* @param szBlock - byte-array to be decrypted; results will be placed
    '*                  back in this var
    Dim byteByteArray As Byte()
    Dim i As Integer
    Dim msInput As New MemoryStream(szBlock, True)
    Dim msOut As New MemoryStream
    Dim objDESCryptoService As DESCryptoServiceProvider
    Dim objDecryptor As ICryptoTransform
    Dim objCryptoStream As CryptoStream
    '* prepare the byte-array
    ReDim byteByteArray(0 To (CInt(msInput.Length) - 1))
    '* initialize the password if not previously
    If Not mbExternalPasswordInitialized Then pvteSetKeys()
    '* perform the decryption
    Try
      Try
        '* Attempt to load the decryptors
        objDESCryptoService = New DESCryptoServiceProvider
        '* the 1st key is used as private key and the private IV
        objDecryptor = objDESCryptoService.CreateDecryptor(marrwKey, marrwIV)
        '* the Decryptor and stream used by this
        objCryptoStream = New CryptoStream(msInput,
                                         objDecryptor,
                                         CryptoStreamMode.Read)
      Catch exc As CryptographicException
        Decrypt = eCRYPTO_RESULT.crUnableToInstantiateCryptoNamespace
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_INIT"
        Exit Function
      End Try
      '* decrypt the data
      Try
        '* read the data and perform the selection
        i = objCryptoStream.Read(byteByteArray, 0, CInt(msInput.Length))
      Catch exc As CryptographicException
        Decrypt = eCRYPTO_RESULT.crBadPassword
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_BAD"
        Exit Function
      End Try
      '* write the results into a memorystream
      '* Copy the data bytes into the out-memory stream
      msOut.Write(byteByteArray, 0, i)
      '* set the byte-array to the decrypted results
      '* clear the incoming byte-array and convert the outgoing to bytes
      szBlock = Nothing
      szBlock = msOut.ToArray
      Decrypt = eCRYPTO_RESULT.crSuccess
    Catch excryptUnexp As CryptographicUnexpectedOperationException
      '* an error has occured
      '* Example: cryptographic unexpected operation exception
      '* Other exceptions may occur both here or with earlier statements in this
      '* module...
      Decrypt = eCRYPTO_RESULT.crCryptographicUnexpectedOperationException
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_CRY_UNEXP"
    Catch
      '* an error has occured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_WIN_ERROR"
      Decrypt = eCRYPTO_RESULT.crWindowsErrorOccured
    End Try
    byteByteArray = Nothing
    msInput = Nothing
    msOut = Nothing
    objDecryptor = Nothing
    objCryptoStream = Nothing
  End Function
  Public Function Decrypt(ByRef msBlock As MemoryStream) As eCRYPTO_RESULT
    '* decrypt the memorystream passed in
    '* note that the incoming memorystream will be discarded and a new
    '* one containing the decrypted results will be returneg
    '*
    '* @param msBlock - stream to be decrypted; results will be placed
    '*                  back in this var
    Dim byteByteArray As Byte()
    Dim i As Integer
    Dim msOut As New MemoryStream
    Dim objDESCryptoService As DESCryptoServiceProvider
    Dim objDecryptor As ICryptoTransform
    Dim objCryptoStream As CryptoStream
    '* prepare the byte-array
    ReDim byteByteArray(0 To (CInt(msBlock.Length) - 1))
    '* initialize the password if not previously
    If Not mbExternalPasswordInitialized Then pvteSetKeys()
    '* perform the decryption
    Try
      Try
        '* Attempt to load the decryptors
        objDESCryptoService = New DESCryptoServiceProvider
        '* the 1st key is used as private key and the private IV
        objDecryptor = objDESCryptoService.CreateDecryptor(marrwKey, marrwIV)
        '* the Decryptor and stream used by this
        msBlock.Seek(0, SeekOrigin.Begin)
        objCryptoStream = New CryptoStream(msBlock,
                                         objDecryptor,
                                         CryptoStreamMode.Read)
      Catch exc As CryptographicException
        Decrypt = eCRYPTO_RESULT.crUnableToInstantiateCryptoNamespace
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_INIT"
        Exit Function
      End Try
      '* decrypt the data
      Try
        '* read the data and perform the selection
        i = objCryptoStream.Read(byteByteArray, 0, CInt(msBlock.Length))
      Catch exc As CryptographicException
        Decrypt = eCRYPTO_RESULT.crBadPassword
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_BAD"
        Exit Function
      End Try
      '* write the results into a memorystream
      '* Copy the data bytes into the out-memory stream
      msOut.Write(byteByteArray, 0, i)
      '* set the byte-array to the decrypted results
      '* clear the incoming byte-array and convert the outgoing to bytes
      byteByteArray = Nothing
      byteByteArray = msOut.ToArray
      msBlock = Nothing
      msBlock = New MemoryStream(byteByteArray)
      Decrypt = eCRYPTO_RESULT.crSuccess
    Catch excryptUnexp As CryptographicUnexpectedOperationException
      '* an error has occured
      '* Example: cryptographic unexpected operation exception
      '* Other exceptions may occur both here or with earlier statements in this
      '* module...
      Decrypt = eCRYPTO_RESULT.crCryptographicUnexpectedOperationException
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_CRY_UNEXP"
    Catch
      '* an error has occured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_WIN_ERROR"
      Decrypt = eCRYPTO_RESULT.crWindowsErrorOccured
    End Try
    byteByteArray = Nothing
    msOut = Nothing
    objDecryptor = Nothing
    objCryptoStream = Nothing
  End Function
  '* method to decrypt an on-disk file into an in-memory block
  Public Function FileToBlock(ByVal szFile As String,
                              ByRef byteBlock As Byte()) As eCRYPTO_RESULT
    '* takes the text file, decrypts it, and stores it in the incoming bytearray
    '* @param szFile   - file to be decrypted and stored
    '* @param byteBlock - block that will store the decrypted results
    Dim objCryptoService As DESCryptoServiceProvider
    Dim objDecryptor As ICryptoTransform
    Dim objCryptoStream As CryptoStream
    Dim fsOOutput As FileStream
    Dim msOByteBlock As MemoryStream
    Dim nReadVal As Integer
    Dim nWriteVal() As Byte
    If szFile = "" Then
      FileToBlock = eCRYPTO_RESULT.crStringEmpty
      Exit Function
    End If
    '* initialize the password if not previously
    If Not mbExternalPasswordInitialized Then pvteSetKeys()
    '* perform the read
    Try
      fsOOutput = New FileStream(szFile, FileMode.Open, FileAccess.Read)
    Catch excFileNotFound As FileNotFoundException
      FileToBlock = eCRYPTO_RESULT.crFileNotFound
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_FIL_NOT_FOUND"
      Exit Function
    Catch excSecurity As SecurityException
      FileToBlock = eCRYPTO_RESULT.crFilePermissionsBad
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_FIL_PERM_BAD"
      Exit Function
    End Try
    Try
      '* set the out-byteBlock so that it can contain the incoming stream
      If UBound(byteBlock) < (fsOOutput.Length - 1) Then
        ReDim byteBlock(0 To CInt(fsOOutput.Length))
      End If
      '* set up the out-mem stream
      msOByteBlock = New MemoryStream(byteBlock, True)
      '* attempt to load the decryptors
      Try
        objCryptoService = New DESCryptoServiceProvider
        '* the 1st key is used as private key and the private IV
        objDecryptor = objCryptoService.CreateDecryptor(marrwKey, marrwIV)
        '* the Decryptor and stream used by this
        objCryptoStream = New CryptoStream(fsOOutput,
                                         objDecryptor,
                                         CryptoStreamMode.Read)
      Catch
        '* error encountered
        FileToBlock = eCRYPTO_RESULT.crUnableToInstantiateCryptoNamespace
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_INIT"
        Exit Function
      End Try
      '* decrypt the data
      ReDim nWriteVal(0 To (CInt(fsOOutput.Length) - 1))
      Try
        '* read the data and perform the selection
        nReadVal = objCryptoStream.Read(nWriteVal,
                                        0,
                                        CInt(fsOOutput.Length))
      Catch excBadPwd As CryptographicException
        FileToBlock = eCRYPTO_RESULT.crBadPassword
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_BAD"
        Exit Function
      End Try
      '* write the results into a memorystream
      msOByteBlock.Write(nWriteVal, nOFFSET_ZERO, nReadVal)
      msOByteBlock.SetLength(nReadVal)
      '* set the byte-array to the decrypted results
      byteBlock = Nothing
      byteBlock = msOByteBlock.ToArray
      '* clean up and close the streams
      fsOOutput.Close()
      FileToBlock = eCRYPTO_RESULT.crSuccess
    Catch excrptUnexp As CryptographicUnexpectedOperationException
      '* an error has occured
      '* Example: cryptographic unexpected operation exception
      '* Other exceptions may occur both here or with earlier statements in this
      '* module...
      FileToBlock = eCRYPTO_RESULT.crCryptographicUnexpectedOperationException
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_CRY_UNEXP"
    Catch
      '* an error has occured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_WIN_ERROR"
      FileToBlock = eCRYPTO_RESULT.crWindowsErrorOccured
    Finally
      fsOOutput.Close()
    End Try
    '* Clean up all the streams.
    nWriteVal = Nothing
    fsOOutput = Nothing
    msOByteBlock = Nothing
    objCryptoStream = Nothing
    objDecryptor = Nothing
  End Function

  '* method to encrypt an on-disk block of memory
  Public Function BlockToFile(ByVal szFile As String,
                              ByRef byteBlock As Byte(),
                              Optional ByVal bBackupFirst As Boolean = False) As eCRYPTO_RESULT
    '* encrypts the incoming string and stores it in the file
    '* passed in
    '* @param szFile  - file to encrypt into
    '* @param byteBlock - file to encrypt from
    Dim objCryptoService As DESCryptoServiceProvider
    Dim objDecryptor As ICryptoTransform
    Dim objCryptoStream As CryptoStream
    Dim fsInput As FileStream
    Dim msByteBlock As MemoryStream
    Dim nReadVal As Integer
    Dim nWriteVal() As Byte
    If szFile = "" Then
      BlockToFile = eCRYPTO_RESULT.crStringEmpty
      Exit Function
    End If
    '* initialize the password if not previously
    If Not mbExternalPasswordInitialized Then pvteSetKeys()
    '* provide support for existing files that may want to be selectively
    '* retained.  We check for readonly elsewhere, in the upstream project
    Try
      '* Open FileStream to see if the file exists, before deleting
      '* it.
      fsInput = New FileStream(szFile, FileMode.OpenOrCreate,
                         FileAccess.Write)
    Catch excFileNotFound As FileNotFoundException
      '* we didn"t locate the file and therefore we dont have to
      '* delete the file; however, we need to use the file, so we open
      '* it in a subsequent operation
      BlockToFile = eCRYPTO_RESULT.crFileNotFound
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_FIL_NOT_FOUND"
      Exit Function
    Catch excSecurity As SecurityException
      '* failed.  Return that the file permissions are invalid
      BlockToFile = eCRYPTO_RESULT.crFilePermissionsBad
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_FIL_PERM_BAD"
      Exit Function
    End Try
    Try
      '* return our file object to point to the beginning of the file
      fsInput.Close()
      '* now, we check to see if we should backup the file; by default
      '* we dont back up the file, but rather, just kill it
      If bBackupFirst Then
        '* overwrites the old copy of the .bak if it exists
        System.IO.File.Copy(szFile, szFile + ".bak", True)
      End If
      '* delete the file
      System.IO.File.Delete(szFile)
      '* we need to access a different file handle now because its committment
      '* to end of file is confused now that we've removed the physical file
      fsInput = New FileStream(szFile, FileMode.Create, FileAccess.Write)
      '* attempt to load the encryptors
      Try
        objCryptoService = New DESCryptoServiceProvider
        '* the 1st key is used as private key and the private IV
        objDecryptor = objCryptoService.CreateEncryptor(marrwKey, marrwIV)
        '* the Encryptor and stream used by this
        objCryptoStream = New CryptoStream(fsInput,
                                         objDecryptor,
                                         CryptoStreamMode.Write)
      Catch
        BlockToFile = eCRYPTO_RESULT.crUnableToInstantiateCryptoNamespace
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_INIT"
        Exit Function
      End Try
      '* set up the in-mem stream
      msByteBlock = New MemoryStream(byteBlock, True)
      '* prepare the data
      ReDim nWriteVal(0 To (CInt(msByteBlock.Length) - 1))
      '* read the data
      nReadVal = msByteBlock.Read(nWriteVal,
                                  0,
                                  CInt(msByteBlock.Length))
      '* Copy the data bytes into the outfile.
      Try
        objCryptoStream.Write(nWriteVal, nOFFSET_ZERO, nReadVal)
      Catch excBadPwd As CryptographicException
        BlockToFile = eCRYPTO_RESULT.crBadPassword
        mszErrorWindowsNumberByString = Err().Number.ToString
        mszErrorWindowsDescription = Err().Description
        mszErrorResourceDescription = "MDECYT_CRY_BAD"
        Exit Function
      End Try
      '* clean up and close the streams
      objCryptoStream.Close()
      BlockToFile = eCRYPTO_RESULT.crSuccess
    Catch excrptUnexp As CryptographicUnexpectedOperationException
      '* an error has occured
      '* Example: cryptographic unexpected operation exception
      '* Other exceptions may occur both here or with earlier statements in this
      '* module...
      BlockToFile = eCRYPTO_RESULT.crCryptographicUnexpectedOperationException
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_CRY_UNEXP"
    Catch
      '* an error has occured
      mszErrorWindowsNumberByString = Err().Number.ToString
      mszErrorWindowsDescription = Err().Description
      mszErrorResourceDescription = "MDECYT_WIN_ERROR"
      BlockToFile = eCRYPTO_RESULT.crWindowsErrorOccured
    Finally
      If Not (fsInput Is Nothing) Then fsInput.Close()
    End Try
    '* clean up all the streams.
    nWriteVal = Nothing
    msByteBlock = Nothing
    fsInput = Nothing
    objCryptoStream = Nothing
    objDecryptor = Nothing
  End Function
  Public Function LastError(ByVal eTypeRequired As eERROR_TYPE_REQUIRED) As String
    '* Returns the last error in the format required.
    Select Case eTypeRequired
      Case eERROR_TYPE_REQUIRED.etrWindowsNumber
        LastError = mszErrorWindowsNumberByString
      Case eERROR_TYPE_REQUIRED.etrWindowsDescription
        LastError = mszErrorWindowsDescription
      Case eERROR_TYPE_REQUIRED.etrWindowsBoth
        LastError = mszErrorWindowsNumberByString & " - " & mszErrorWindowsDescription
      Case eERROR_TYPE_REQUIRED.etrResourceDescription
        LastError = mszErrorResourceDescription
      Case Else
        LastError = ""
    End Select
  End Function
  Private Sub pvteSetKeys()
    '* set the keys in our module to a default value if the invoking module
    '* does not do so itself
    '* placeholder bytes: replace with the deployment's own key
    ReDim marrwKey(0 To 7)
    marrwKey(0) = CByte(1)
    marrwKey(1) = CByte(2)
    marrwKey(2) = CByte(3)
    marrwKey(3) = CByte(4)
    marrwKey(4) = CByte(5)
    marrwKey(5) = CByte(6)
    marrwKey(6) = CByte(7)
    marrwKey(7) = CByte(8)
  End Sub
  Private Sub pvteSetIV()
    '* set the "Initialization Vector" Salt
    '* placeholder bytes: replace with the deployment's own IV
    ReDim marrwIV(0 To 7)
    marrwIV(0) = CByte(8)
    marrwIV(1) = CByte(7)
    marrwIV(2) = CByte(6)
    marrwIV(3) = CByte(5)
    marrwIV(4) = CByte(4)
    marrwIV(5) = CByte(3)
    marrwIV(6) = CByte(2)
    marrwIV(7) = CByte(1)
  End Sub

  Public Sub New()
    '* always create an IV to protect connection string
    pvteSetIV()
  End Sub
End Class
