Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Clase para encriptar y desenciptar Strings
''' </summary>
Module Encriptacion
    ''' <summary>
    ''' Encripta el String pasado en Base64
    ''' </summary>
    ''' <param name="Input">String a encriptar</param>
    ''' <param name="Usuario">String con 8 caracteres es un key extra para encriptar</param>
    ''' <returns>String con el input encriptado en Base64</returns>
    Public Function EncriptarUser(ByVal Input As String, ByVal Usuario As String) As String
        Dim bSalt As Byte() = Encoding.ASCII.GetBytes(Usuario)
        Dim Key() As Byte = Convert.FromBase64String("PLACEHOLDERUSERKEYPLACEHOLDER000")
        Dim inputByteArray = Encoding.UTF8.GetBytes(Input)
        Dim tdes As New TripleDESCryptoServiceProvider
        tdes.Key = Key
        tdes.IV = bSalt

        Dim cryptoTransform As ICryptoTransform = tdes.CreateEncryptor
        Dim resultArray() As Byte = cryptoTransform.TransformFinalBlock(inputByteArray, 0, inputByteArray.Length)
        Return Convert.ToBase64String(resultArray)
    End Function
    ''' <summary>
    ''' DesEncripta el String pasado de Base64 a Texto
    ''' </summary>
    ''' <param name="Input">String a DesEncriptar Base64</param>
    ''' <param name="Usuario">String con 8 caracteres es un key extra para encriptar</param>
    ''' <returns>String con el input Desencriptado</returns>
    Public Function DesencriptarUser(ByVal Input As String, ByVal Usuario As String) As String
        Try
            Dim bSalt As Byte() = Encoding.ASCII.GetBytes(Usuario)
            Dim Key() As Byte = Convert.FromBase64String("PLACEHOLDERUSERKEYPLACEHOLDER000")
            Dim DecBytes() As Byte = Convert.FromBase64String(Input)
            Dim tDesCryp As New TripleDESCryptoServiceProvider
            tDesCryp.Key = Key
            tDesCryp.IV = bSalt
            Dim cryptoTransform As ICryptoTransform = tDesCryp.CreateDecryptor
            Dim resultArray() As Byte = cryptoTransform.TransformFinalBlock(DecBytes, 0, DecBytes.Length)
            Return Encoding.UTF8.GetString(resultArray)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Encripta el String pasado en Base64
    ''' </summary>
    ''' <param name="Input">String a encriptar</param>
    ''' <returns>String con el Input encriptado</returns>
    Public Function Encriptar(ByVal Input As String) As String
        Dim bSalt As Byte() = Encoding.ASCII.GetBytes("PLACEHLD")
        Dim Key() As Byte = Convert.FromBase64String("PLACEHOLDERKEYPLACEHOLDERKEY0000")
        Dim inputByteArray = Encoding.UTF8.GetBytes(Input)
        Dim tdes As New TripleDESCryptoServiceProvider
        tdes.Key = Key
        tdes.IV = bSalt

        Dim cryptoTransform As ICryptoTransform = tdes.CreateEncryptor
        Dim resultArray() As Byte = cryptoTransform.TransformFinalBlock(inputByteArray, 0, inputByteArray.Length)
        Return Convert.ToBase64String(resultArray)
    End Function

    ''' <summary>
    ''' DesEncripta el String pasado de Base64 a Texto
    ''' </summary>
    ''' <param name="Input">String en Base64 para Desencriptar</param>
    ''' <returns>String con el Input DesEncriptado</returns>
    Public Function Desencriptar(ByVal Input As String) As String
        Try
            Dim bSalt As Byte() = Encoding.ASCII.GetBytes("PLACEHLD")
            Dim Key() As Byte = Convert.FromBase64String("PLACEHOLDERKEYPLACEHOLDERKEY0000")
            Dim DecBytes() As Byte = Convert.FromBase64String(Input)
            Dim tDesCryp As New TripleDESCryptoServiceProvider
            tDesCryp.Key = Key
            tDesCryp.IV = bSalt
            Dim cryptoTransform As ICryptoTransform = tDesCryp.CreateDecryptor
            Dim resultArray() As Byte = cryptoTransform.TransformFinalBlock(DecBytes, 0, DecBytes.Length)
            Return Encoding.UTF8.GetString(resultArray)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Encripta el String pasado en Base64 sin Schemas
    ''' </summary>
    ''' <param name="Input">String a encriptar</param>
    ''' <returns>String con el Input encriptado</returns>
    Public Function EncTo64(ByVal Input As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(Input))
    End Function
    ''' <summary>
    ''' DesEncripta el String pasado de Base64 a Texto sin Schemas
    ''' </summary>
    ''' <param name="Input">String en Base64 para Desencriptar</param>
    ''' <returns>String con el Input DesEncriptado</returns>
    Public Function DesTo64(ByVal Input As String) As String
        Try
            Dim data As Byte() = Convert.FromBase64String(Input)
            Return Encoding.UTF8.GetString(data)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Module
