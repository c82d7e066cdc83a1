' Encrypts a byte array or a UTF-16 string into the file at SourceFilePath and decrypts that file
' back, using one of four symmetric providers held side by side. SelectCryptoAlgorithm must run
' first, because the size checks, GetKey, GetIV and the CipherMode getter act on the selected
' provider. Create sets the algorithm, the sizes and the rooted paths in that order. Key and IV
' come from the Key and IV strings, or are generated when those are empty; with SaveKeyToFile they
' are stored in KeyFilePath and read back from it. Failures leave a code in _LastError and,
' outside decryption, raise HasOccurredException.
#Region "Imports"

Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
#End Region
Namespace HelperClasses
Public Class Security
#Region "Private variables"

    ''' <summary>
    ''' One provider per algorithm lives as long as this object; _SelectedCA points at one of them,
    ''' and sizes applied to a provider stay with that instance.
    ''' </summary>
    Private _TDES As New TripleDESCryptoServiceProvider
    Private _SourceFilePath As String
    Private _KeyFilePath As String
    Private _Key As String
    Private _IV As String
    Private _CT As ICryptoTransform
    Private _FS As FileStream
    Private _CS As CryptoStream
    Private _SelectedCAIV() As Byte
    Private _SelectedCAKEY() As Byte
    Private _CM As CipherMode = CipherMode.CBC

    Private _KeySize As Integer
    Private _BlockSize As Integer
    ''' <summary>
    ''' Last error code: 0 none, 1 cryptographic failure while decrypting, 2 key size rejected, 3
    ''' path not rooted, 4 file or other failure, 5 block size rejected.
    ''' </summary>
    Private _LastError As Integer

    Private _RC2 As New RC2CryptoServiceProvider
    Private _DES As New DESCryptoServiceProvider
    Private _RIJ As Rijndael = New RijndaelManaged

    Private _SelectCryptoAlgorithm As CryptoAlgorithmEnum

    ''' <summary>
    ''' Nothing until SelectCryptoAlgorithm is set.
    ''' </summary>
    Private _SelectedCA As SymmetricAlgorithm
    Private _SaveKeyToFile As Boolean

#End Region
#Region "Constructor"

    Sub New()
        SetMode()
    End Sub

    Private Sub SetMode()
        _TDES.Mode = _CM
        _RC2.Mode = _CM
        _DES.Mode = _CM
        _RIJ.Mode = _CM
    End Sub

#End Region
#Region "Encrypt methods"

    Public Sub Encrypt(ByVal Text As String)
        EncryptByBytes(Encoding.Unicode.GetBytes(Text))
    End Sub

    Public Sub Encrypt(ByVal Values() As Byte)
        EncryptByBytes(Values)
    End Sub

    ''' <summary>
    ''' GetKey runs before GetIV; with empty Key and IV strings they generate values into
    ''' _SelectedCA itself, which is where the key-file block below reads them from. FileMode.Create
    ''' replaces any existing output file.
    ''' </summary>
    Private Sub EncryptByBytes(ByVal Values() As Byte)
        _LastError = 0

        Try
            _CT = _SelectedCA.CreateEncryptor(GetKey(), GetIV())
            _FS = New FileStream(_SourceFilePath, FileMode.Create)
            _CS = New CryptoStream(_FS, _CT, CryptoStreamMode.Write)
            _CS.Write(Values, 0, Values.Length)
            ' FlushFinalBlock writes the padded last block; without it the file would end short
            ' and could not be decrypted.
            _CS.FlushFinalBlock()
            _FS.Flush()

        Catch
            _LastError = 4
            RaiseEvent HasOccurredException(Me, _LastError)

        Finally

            If Not _CS Is Nothing Then
                _CS.Close()
                _FS.Close()
            End If

        End Try

        ' key to file
        If (_SaveKeyToFile = True) Then
            ' Layout is IV length minus 1, key length minus 1, then the IV bytes and the key
            ' bytes; storing minus 1 lets a length of 256 fit in one byte. TripleDES at 192 bits
            ' writes 7 and 23, then 8 IV bytes and 24 key bytes.
            Try
                _FS = New FileStream(_KeyFilePath, FileMode.Create)
                _FS.WriteByte(CType(_SelectedCA.IV.Length - 1, Byte))
                _FS.WriteByte(CType(_SelectedCA.Key.Length - 1, Byte))
                _FS.Write(_SelectedCA.IV, 0, _SelectedCA.IV.Length)
                _FS.Write(_SelectedCA.Key, 0, _SelectedCA.Key.Length)
                _FS.Flush()

            Catch
                _LastError = 4
                RaiseEvent HasOccurredException(Me, _LastError)

            Finally
                _FS.Close()
            End Try
        End If
    End Sub

#End Region
#Region "Properties"

    Public Property SourceFilePath() As String

        Get
            Return _SourceFilePath
        End Get

        Set(ByVal value As String)
            CheckSourceFilePath(value)
        End Set
    End Property

    ''' <summary>
    ''' A relative path keeps the previous value and gives code 3; whether the file exists is not
    ''' tested.
    ''' </summary>
    Private Sub CheckSourceFilePath(ByVal SourceFilePath As String)
        _LastError = 0
        If (IO.Path.IsPathRooted(SourceFilePath) = True) Then
            _SourceFilePath = SourceFilePath
        Else
            _LastError = 3
            RaiseEvent HasOccurredException(Me, _LastError)
        End If
    End Sub

    Public Property KeyFilePath() As String
        Get
            Return _KeyFilePath
        End Get

        Set(ByVal Value As String)
            CheckKeyFilePath(Value)
        End Set
    End Property

    Private Sub CheckKeyFilePath(ByVal KeyFilePath As String)
        _LastError = 0

        If (IO.Path.IsPathRooted(KeyFilePath) = True) Then
            _KeyFilePath = KeyFilePath
        Else
            _LastError = 3
            RaiseEvent HasOccurredException(Me, _LastError)
        End If
    End Sub

    Public Property KeySize() As Integer

        Get
            Return _KeySize
        End Get

        Set(ByVal Value As Integer)
            CheckKeySize(Value)
        End Set

    End Property

    ''' <summary>
    ''' The provider throws for an unsupported size (TripleDES takes 128 or 192 bits, so 100 gives
    ''' code 2), and _KeySize then keeps its last accepted value. _KeySize sets the length of the
    ''' array GetKey builds.
    ''' </summary>
    Private Sub CheckKeySize(ByVal KeySize As Integer)
        _LastError = 0

        Try

            Select Case _SelectCryptoAlgorithm

                Case CryptoAlgorithmEnum.DES
                    _DES.KeySize = KeySize

                Case CryptoAlgorithmEnum.RC2
                    _RC2.KeySize = KeySize

                Case CryptoAlgorithmEnum.Rijndael
                    _RIJ.KeySize = KeySize

                Case CryptoAlgorithmEnum.TripleDES
                    _TDES.KeySize = KeySize
            End Select

        Catch
            _LastError = 2
            RaiseEvent HasOccurredException(Me, _LastError)
            Return
        End Try

        _KeySize = KeySize
    End Sub

    ''' <summary>
    ''' Same pattern as CheckKeySize, with code 5; _BlockSize sets the IV length GetIV builds.
    ''' </summary>
    Private Sub CheckBlockSize(ByVal BlockSize As Integer)
        _LastError = 0

        Try

            Select Case _SelectCryptoAlgorithm

                Case CryptoAlgorithmEnum.DES
                    _DES.BlockSize = BlockSize

                Case CryptoAlgorithmEnum.RC2
                    _RC2.BlockSize = BlockSize

                Case CryptoAlgorithmEnum.Rijndael
                    _RIJ.BlockSize = BlockSize

                Case CryptoAlgorithmEnum.TripleDES
                    _TDES.BlockSize = BlockSize
            End Select

        Catch
            _LastError = 5
            RaiseEvent HasOccurredException(Me, _LastError)
            Return
        End Try
        _BlockSize = BlockSize
    End Sub

    Public Property SelectCryptoAlgorithm() As CryptoAlgorithmEnum

        Get
            Return _SelectCryptoAlgorithm
        End Get

        Set(ByVal Value As CryptoAlgorithmEnum)
            ' Only repoints _SelectedCA; stored sizes are not re-applied here, and Create
            ' re-applies them after calling this setter.
            _SelectCryptoAlgorithm = Value

            Select Case Value
                Case CryptoAlgorithmEnum.DES
                    _SelectedCA = _DES

                Case CryptoAlgorithmEnum.RC2
                    _SelectedCA = _RC2

                Case CryptoAlgorithmEnum.Rijndael
                    _SelectedCA = _RIJ

                Case CryptoAlgorithmEnum.TripleDES
                    _SelectedCA = _TDES
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The getter needs an algorithm selected; the setter changes all four providers through
    ''' SetMode.
    ''' </summary>
    Public Property CipherMode() As CipherMode
        Get
            Return _SelectedCA.Mode
        End Get

        Set(ByVal Value As CipherMode)
            _CM = Value
            SetMode()
        End Set
    End Property

#End Region
#Region "Decrypt methods"

    Public Function DecryptString() As String
        Dim DecryptedBytes() As Byte = DecryptByBytes()
        If (_LastError > 0) Then ' if error occured
            Return Nothing
        Else 'else everything is OK
            Return Encoding.Unicode.GetString(DecryptedBytes)
        End If
    End Function

    Public Function DecryptBytes() As Byte()
        Dim DecryptedBytes() As Byte = DecryptByBytes()
        If (_LastError > 0) Then
            Return Nothing
        Else
            Return DecryptedBytes
        End If
    End Function

    ''' <summary>
    ''' Takes key and IV from the key file when SaveKeyToFile is set and from the strings otherwise,
    ''' then reads all of _SourceFilePath. Failures here only set _LastError and raise no event;
    ''' exceptions other than IOException and CryptographicException reach the caller.
    ''' </summary>
    Private Function DecryptByBytes() As Byte()
        Dim _DecryptedBytes() As Byte = Nothing
        _LastError = 0

        If (_SaveKeyToFile = True) Then
            Try
                _FS = New FileStream(_KeyFilePath, FileMode.Open)
                Dim Byte1 As Byte = CType(_FS.ReadByte, Byte)
                Dim Byte2 As Byte = CType(_FS.ReadByte, Byte)

                ' ReDim takes the upper bound, so header byte 7 yields 8 IV bytes. The
                ' argument-less CreateDecryptor below uses the IV and Key assigned to the provider
                ' here.
                ReDim _DecryptedBytes(Byte1)
                _FS.Read(_DecryptedBytes, 0, _DecryptedBytes.Length)
                _SelectedCA.IV = _DecryptedBytes

                ReDim _DecryptedBytes(Byte2)
                _FS.Read(_DecryptedBytes, 0, _DecryptedBytes.Length)
                _SelectedCA.Key = _DecryptedBytes

                _FS.Flush()
            Catch ex As IOException
                ' A code set here is not cleared later in the method, so the wrappers return
                ' Nothing even if the data read succeeds.
                _LastError = 4
            Catch ex As CryptographicException
                _LastError = 1
            Finally
                _FS.Close()
            End Try

            _CT = _SelectedCA.CreateDecryptor()
        Else
            _CT = _SelectedCA.CreateDecryptor(GetKey(), GetIV())
        End If

        Try
            _FS = New FileStream(_SourceFilePath, FileMode.Open)
            _CS = New CryptoStream(_FS, _CT, CryptoStreamMode.Read)
            ' The cipher length is an upper bound. A 16-byte file holding 10 plain bytes gives
            ' indexes 0 to 15; Read returns 10, and ReDim Preserve (9) keeps those 10.
            ReDim _DecryptedBytes(CInt(_FS.Length - 1))
            ' The cipher text is longer than the plain text by its padding: only the bytes read
            ' are handed back.
            ReDim Preserve _DecryptedBytes(_CS.Read(_DecryptedBytes, 0, _DecryptedBytes.Length - 1) - 1)
            _FS.Flush()
            _CS.Close()

        Catch ex As IOException
            _LastError = 4
        Catch ex As CryptographicException
            _LastError = 1
        Finally

            _FS.Close()
        End Try

        Return _DecryptedBytes
    End Function

#End Region
#Region "Public methods"

    ''' <summary>
    ''' Each Check method clears _LastError before testing, so the result reflects the state left by
    ''' CheckKeyFilePath; earlier failures reach the caller through HasOccurredException.
    ''' </summary>
    Public Function Create(ByVal CryptoAlgorithm As CryptoAlgorithmEnum, ByVal KeySize As Integer, ByVal SourceFilePath As String, ByVal KeyFilePath As String) As Boolean
        SelectCryptoAlgorithm = CryptoAlgorithm
        CheckKeySize(KeySize)
        CheckBlockSize(_BlockSize)
        CheckSourceFilePath(SourceFilePath)
        CheckKeyFilePath(KeyFilePath)
        Return Not (CBool(_LastError))
    End Function

    Public ReadOnly Property GetIndexLastError() As Integer
        Get
            Return _LastError
        End Get
    End Property

    Public Sub ResetIndexLastError()
        _LastError = 0
    End Sub

#End Region

    Public Event HasOccurredException(ByVal sender As Object, ByVal ErrorCode As Integer)
#Region "Key"
    Public Property Key() As String
        Get
            Return _Key
        End Get
        Set(ByVal value As String)
            _Key = value
        End Set
    End Property

    ''' <summary>
    ''' Copies Key one character per byte into an array of _KeySize \ 8 bytes and leaves the rest
    ''' zero: _KeySize 128 and Key "abc" give the codes of a, b and c, then 13 zeros. An empty Key
    ''' makes the provider generate one at its own length instead.
    ''' </summary>
    Private Function GetKey() As Byte()
        Dim MaxL As Integer = (_KeySize \ 8) - 1
        Dim Length As Integer
        Dim letter As Integer
        Dim Bytes() As Byte = New Byte(MaxL) {}

        If _Key Is Nothing OrElse _Key.Length = 0 Then
            _SelectedCA.GenerateKey()
            Bytes = _SelectedCA.Key
        Else

            If _Key.Length > MaxL Then
                Length = MaxL
            Else
                Length = _Key.Length
            End If

            For letter = 0 To Length - 1
                Bytes(letter) = Convert.ToByte(_Key.Chars(letter))
            Next

        End If
        Return Bytes
    End Function
#End Region
    ''' <summary>
    ''' When True, Encrypt also writes the IV and key to KeyFilePath, and decryption takes them from
    ''' there, ignoring the Key and IV strings.
    ''' </summary>
    Public Property SaveKeyToFile As Boolean
        Get
            Return _SaveKeyToFile
        End Get
        Set(value As Boolean)
            _SaveKeyToFile = value
        End Set
    End Property

#Region "IV"
    Public Property IV() As String
        Get
            Return _IV
        End Get
        Set(ByVal value As String)
            _IV = value
        End Set
    End Property

    Public Property BlockSize() As Integer
        Get
            Return _BlockSize
        End Get

        Set(ByVal Value As Integer)
            CheckBlockSize(Value)
        End Set
    End Property

    ''' <summary>
    ''' Same scheme as GetKey, sized by _BlockSize: a 64-bit block gives an 8-byte IV.
    ''' </summary>
    Private Function GetIV() As Byte()
        Dim MaxL As Integer = (_BlockSize \ 8) - 1
        Dim Length As Integer
        Dim letter As Integer
        Dim Bytes() As Byte = New Byte(MaxL) {}

        If _IV Is Nothing OrElse _IV.Length = 0 Then
            _SelectedCA.GenerateIV()
            Bytes = _SelectedCA.IV
        Else  'test and setting IV string given by user

            If _IV.Length > MaxL Then
                Length = MaxL
            Else
                Length = _IV.Length
            End If

            For letter = 0 To Length - 1
                Bytes(letter) = Convert.ToByte(_IV.Chars(letter))
            Next
        End If
        Return Bytes
    End Function
#End Region
#Region "CryptoAlgorithmEnum"
    Public Enum CryptoAlgorithmEnum
        DES
        RC2
        Rijndael
        TripleDES
    End Enum
#End Region
End Class
End Namespace
