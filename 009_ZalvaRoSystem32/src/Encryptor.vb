#Region " Imports "

Imports System.Text
Imports System.Security.Cryptography

#End Region

''' -----------------------------------------------------------------------------
''' Class	 : Encryptor
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Provides encryption and decryption functionality for any given string.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class Encryptor

#Region " Variables "
    Private m_btVector As Byte() = New Byte() {240, 3, 45, 29, 0, 76, 173, 59}
    Private m_sKey As String = "YOUR-ENCRYPTION-KEY"
#End Region

#Region " Properties "
    ''' <summary>
    ''' Gets or sets the key for Encryptor.
    ''' </summary>
    ''' <value>The new value for the password.</value>
    Public Property Key() As String
        Get
            Return (m_sKey)
        End Get
        Set(ByVal value As String)
            m_sKey = value
        End Set
    End Property

#End Region

#Region " Public Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>Decrypts a cipher string using Triple DES algorithm.</summary>
    ''' <param name="sString">The 64-bit string to be decrypted using the key provided</param>
    ''' <remarks>The given cipher string is expected to have been encrypted using the Encrypt() method and 
    ''' has been BASE64 converted into string.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function Decrypt(ByVal sString As String) As String
        Dim sDecrypted As String
        Dim obTDES As New TripleDESCryptoServiceProvider
        Dim obMD5 As New MD5CryptoServiceProvider
        Dim btBuff As Byte()

        Try
            ' Convert string if Base64 encoded.
            btBuff = Convert.FromBase64String(sString)
            ' Get MD5 hash for key as a byte array. 
            obTDES.Key = obMD5.ComputeHash(Encoding.ASCII.GetBytes(m_sKey))
            obTDES.IV = m_btVector
            sDecrypted = Encoding.ASCII.GetString(obTDES.CreateDecryptor.TransformFinalBlock(btBuff, 0, btBuff.Length))

            Return (sDecrypted)
        Catch e As Exception
            ' Rethrow exception.
            Throw e
        Finally
            obTDES.Clear()
            obMD5.Clear()
            obTDES = Nothing
            obMD5 = Nothing
        End Try
    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>This method encrypts a given string using Triple DES algorithm.</summary>
    ''' <param name="sString">The string to be encrypted.</param>
    ''' <remarks>This method uses the key set in the Key property.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function Encrypt(ByVal sString As String) As String
        Dim btBuff As Byte()
        Dim obTDES As New TripleDESCryptoServiceProvider
        Dim obMD5 As New MD5CryptoServiceProvider

        Try
            btBuff = Encoding.ASCII.GetBytes(sString)
            ' Get MD5 hash for key as a byte array. 
            obTDES.Key = obMD5.ComputeHash(Encoding.ASCII.GetBytes(m_sKey))
            obTDES.IV = m_btVector
            sString = Convert.ToBase64String(obTDES.CreateEncryptor.TransformFinalBlock(btBuff, 0, btBuff.Length))

            Return (sString)
        Catch e As CryptographicException
            ' Rethrow exception.
            Throw e
        Catch f As FormatException
            ' Rethrow exception.
            Throw f
        Catch g As Exception
            ' Rethrow exception.
            Throw g
        Finally
            obTDES.Clear()
            obMD5.Clear()
            obTDES = Nothing
            obMD5 = Nothing
        End Try
    End Function

#End Region

End Class
