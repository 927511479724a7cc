Option Strict On
Option Explicit On
Imports System
Imports System.Security.Cryptography
Imports System.Text
Imports System.Convert

Friend Module CryptUtil
	''' <summary>
	''' Decrypts the expiry token using the serial number as the salt, so a token only decrypts with
	''' the same serial number it was encrypted with.
	''' </summary>
	Public Function DecryptExpiryDate( _
		ByVal serialNo As String, _
		ByVal token As String _
	) As String
		Return _Decrypt(token, serialNo, "EXPIRY_PASSWORD_PLACEHOLDER")
	End Function

	''' <summary>
	''' Both connection-string functions use the fixed salt "CON_STRING" with the same password, so
	''' DecryptConString reverses EncryptConString.
	''' </summary>
	Public Function EncryptConString(ByVal conString As String) As String
		Return _Encrypt(conString, "CON_STRING", "CON_STRING_PASSWORD_PLACEHOLDER")
	End Function

	Public Function DecryptConString(ByVal token As String) As String
		Return _Decrypt(token, "CON_STRING", "CON_STRING_PASSWORD_PLACEHOLDER")
	End Function

	''' <summary>
	''' The same salt and password always derive the same key and IV, so equal plaintexts give equal
	''' Base64 output, and _Decrypt must receive exactly the same salt and password.
	''' </summary>
	Private Function _Encrypt( _
		ByVal value As String, _
		ByVal salt As String, _
		ByVal password As String _
	) As String
		Dim alg As New RijndaelManaged()
		Dim key() As Byte = Nothing
		Dim iv() As Byte = Nothing
		' With RijndaelManaged defaults (KeySize 256, BlockSize 128), this yields a 32-byte key
		' and a 16-byte IV.
		_GenerateKeyFromPassword(salt, password, alg.KeySize, key, alg.BlockSize, iv)
		alg.Key = key
		alg.IV = iv

		Dim src() As Byte = System.Text.Encoding.UTF8.GetBytes(value)
		Dim enc As ICryptoTransform = alg.CreateEncryptor()
		Dim dst() As Byte = enc.TransformFinalBlock(src, 0, src.Length)
		enc.Dispose()

		_Encrypt = Convert.ToBase64String(dst)
	End Function

	Private Function _Decrypt( _
		ByVal code As String, _
		ByVal salt As String, _
		ByVal password As String _
	) As String
		Dim alg As New RijndaelManaged()
		Dim key() As Byte = Nothing
		Dim iv() As Byte = Nothing
		_GenerateKeyFromPassword(salt, password, alg.KeySize, key, alg.BlockSize, iv)
		alg.Key = key
		alg.IV = iv

		' Malformed Base64 throws FormatException here, and a wrong salt or password usually fails
		' in TransformFinalBlock with a CryptographicException on padding.
		Dim src() As Byte = Convert.FromBase64String(code)
		Dim enc As ICryptoTransform = alg.CreateDecryptor()
		Dim dst() As Byte = enc.TransformFinalBlock(src, 0, src.Length)
		enc.Dispose()

		_Decrypt = System.Text.Encoding.UTF8.GetString(dst)
	End Function

	Private Sub _GenerateKeyFromPassword( _
		ByVal salt As String, _
		ByVal password As String, _
		ByVal keySize As Integer, _
		ByRef key() As Byte, _
		ByVal blockSize As Integer, _
		ByRef iv() As Byte _
	)
		Dim p As New Rfc2898DeriveBytes( _
			password, _
			System.Text.Encoding.UTF8.GetBytes(salt) _
		)
		' Key bytes are drawn before IV bytes from one PBKDF2 stream, so changing the iteration
		' count or the order changes both and existing tokens no longer decrypt.
		p.IterationCount = 1000
		key = p.GetBytes(keySize \ 8)
		iv = p.GetBytes(blockSize \ 8)
	End Sub
End Module
