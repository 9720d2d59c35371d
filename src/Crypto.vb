Imports System.IO
Imports System.Security.Cryptography

Public NotInheritable Class Crypto

	Dim TripleDes As New TripleDESCryptoServiceProvider

	''' <summary>
	''' SHA-1 returns 20 bytes, and ReDim Preserve cuts or zero-pads them to the requested length.
	''' With the default 192-bit key the 20 bytes grow to 24, with four zero bytes at the end. The
	''' 64-bit block size keeps only the first 8 bytes.
	''' </summary>
	Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()

		Dim sha1 As New SHA1CryptoServiceProvider

		' Hash the key 
		Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)
		Dim hash() As Byte = sha1.ComputeHash(keyBytes)

		' Truncate or pad the hash 
		ReDim Preserve hash(length - 1)
		Return hash
	End Function
	Sub New(ByVal key As String)

		' Initialize the crypto provider.
		TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
		TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)

	End Sub

	Public Function EncryptData(ByVal textinput As String) As String

		' Convert the plaintext string to a byte array. 
		Dim plaintext() As Byte = System.Text.Encoding.Unicode.GetBytes(textinput)

		' Create the stream.
		Dim ms As New System.IO.MemoryStream
		' Create the encoder to write to the stream.
		Dim encStream As New CryptoStream(ms, TripleDes.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

		' Use the crypto stream to write the byte array to the stream.
		encStream.Write(plaintext, 0, plaintext.Length)
		encStream.FlushFinalBlock()

		' Convert the encrypted stream to a printable string. 
		Return Convert.ToBase64String(ms.ToArray)

	End Function

	Public Function DecryptData(ByVal encryptedtext As String) As String


		' Convert the encrypted text string to a byte array. 
		Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

		' Create the stream. 
		Dim ms As New System.IO.MemoryStream
		' Create the decoder to write to the stream. 
		Dim decStream As New CryptoStream(ms, TripleDes.CreateDecryptor(), CryptoStreamMode.Write)

		' Use the crypto stream to write the byte array to the stream.

		If encryptedtext > "" Then

			decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
			decStream.FlushFinalBlock()

		End If

		' Convert the plaintext stream to a string. 
		Return System.Text.Encoding.Unicode.GetString(ms.ToArray)

	End Function

End Class
