Imports System.Text
Imports System.Security.Cryptography

Namespace Crypto
Public Module _Crypto
	' DES key: 8 chars
	' Triple DES key: 24 chars
	' IV : 8 bytes
	Private Const CHIAVE_MELLAVO As String = "PLACEHOLDER_3DES_KEY_24B"
	Private Const CHIAVE_IV As String = "IVPLACE8"

#Region "crittografia MELLAVO"
	Public Function CodificaMELLAVO(ByVal stringa As String) As String
		Dim tripleDes As New TripleDESCryptoServiceProvider()

		'****************************************************************
		' Impostare la chiave e il vettore di inizializzazione  IV (Initialization Vector)
		'****************************************************************
		tripleDes.Key = ASCIIEncoding.ASCII.GetBytes(CHIAVE_MELLAVO)
		tripleDes.IV = ASCIIEncoding.ASCII.GetBytes(CHIAVE_IV)

		Dim plaintextBytes As Byte() = Encoding.UTF8.GetBytes(stringa)
		Dim cipherBytes As Byte() = tripleDes.CreateEncryptor().TransformFinalBlock(plaintextBytes, 0, plaintextBytes.Length)

		Return Convert.ToBase64String(cipherBytes)
	End Function

	Public Function DecodificaMELLAVO(ByVal stringa As String) As String
		Dim tripleDes As New TripleDESCryptoServiceProvider()

		'****************************************************************
		' Impostare la chiave e il vettore di inizializzazione IV (Initialization Vector)
		'****************************************************************
		tripleDes.Key = ASCIIEncoding.ASCII.GetBytes(CHIAVE_MELLAVO)
		tripleDes.IV = ASCIIEncoding.ASCII.GetBytes(CHIAVE_IV)

		Dim decryptedString As String

		Try
			Dim cipherBytes As Byte() = Convert.FromBase64String(stringa)
			Dim plaintextBytes As Byte() = tripleDes.CreateDecryptor.TransformFinalBlock(cipherBytes, 0, cipherBytes.Length)

			decryptedString = Encoding.UTF8.GetString(plaintextBytes)
		Catch ex As Exception
			decryptedString = stringa
		End Try

		Return decryptedString
	End Function
#End Region
#Region "Hash function"

	Public Enum EncoderType
		EncodingDotType = 0
		TypeEncoding = 1
	End Enum


	Public Enum TextEncoding
		Unicode = 0
		UTF8 = 1
		UTF7 = 2
		ASCII = 3
	End Enum

	''' <summary>
	''' codifica stringa attraverso algorithmo MD5 
	''' </summary>
	''' <param name="stringa"></param>
	''' <param name="HexOutput"></param>
	''' <returns>string (MD5 format)</returns>
	''' <remarks>
	''' HexOutput = True -> "210220620-2904020B02303030"
	''' Falso "?  ?*RR"C ?3 00000"
	''' </remarks>
	''' 
	Public Function GenMD5Hash(ByVal stringa As String, Optional ByVal HexOutput As Boolean = False, Optional ByVal Enc As TextEncoding = TextEncoding.Unicode, Optional ByVal TipoEncoder As EncoderType = EncoderType.TypeEncoding) As String
		'get buffer with provider..
		Dim crypt As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()
		'Declare buffers
		Dim dataBuffer() As Byte
		Dim hashBuffer() As Byte
		Dim hash As String

		'Get buffer and encode data with chosen encoder
		Dim myEnc As Object = GetEncoder(Enc, TipoEncoder)

		dataBuffer = myEnc.GetBytes(stringa)

		hashBuffer = Nothing

		Try
			hashBuffer = crypt.ComputeHash(dataBuffer)             ' Get hash for buffer
		Catch
			hash = "::conversion error!::"
		End Try

		If (HexOutput = True) Then
			hash = ByteToHex(hashBuffer)                          ' Convert hash to hex value
		Else
			hash = myEnc.GetString(hashBuffer)                    ' Hash value to standard 8 bit
		End If

		Return (hash)
	End Function

	'Convert byte to hex
	Public Function ByteToHex(ByVal buffer() As Byte) As String
		Dim sb As String = String.Empty

		'Convert each byte to its hex value
		For i As Integer = 0 To buffer.Length - 1
			sb &= buffer(i).ToString("x2")
		Next

		Return sb
	End Function

	''' <summary>
	''' resistuisce l'oggetto dataEncoder (typeEncoding o Encoding)
	''' </summary>
	''' <param name="Enc"></param>
	''' <param name="TipoEncoder"></param>
	''' <returns>object</returns>
	''' <remarks></remarks>
	Public Function GetEncoder(ByVal Enc As TextEncoding, ByVal TipoEncoder As EncoderType) As Object
		If (TipoEncoder = EncoderType.TypeEncoding) Then
			Select Case Enc
				Case TextEncoding.ASCII
					Return New ASCIIEncoding()

				Case TextEncoding.Unicode
					Return New UnicodeEncoding()

				Case TextEncoding.UTF7
					Return New UTF7Encoding()

				Case TextEncoding.UTF8
					Return New UTF8Encoding()
			End Select
		Else
			Select Case Enc
				Case TextEncoding.ASCII
					Return Encoding.ASCII

				Case TextEncoding.Unicode
					Return Encoding.Unicode

				Case TextEncoding.UTF7
					Return Encoding.UTF7

				Case TextEncoding.UTF8
					Return Encoding.UTF8
			End Select

		End If

		Return Nothing
	End Function
#End Region
#Region "Symmetric"
	Public Enum TypeSymmetric
		DES = 8
		TripleDES = 16
	End Enum

	Private Function MD5Hash(ByVal value As String) As Byte()
		Dim md5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()

		Return md5.ComputeHash(Encoding.ASCII.GetBytes(value))
	End Function

	''' <summary>
	''' codifica stringa attraverso algorithmi simmetrici DES o TripleDES (scelta deve essere obbligata)
	''' </summary>
	''' <param name="stringToEncrypt"></param>
	''' <param name="key"></param>
	''' <param name="tipo">DES o Tripled (obbligatoria selezione)</param>
	''' <returns>stringa (ASCII) codificata</returns>
	''' <remarks></remarks>
	Public Function CodificaSimmetrica(ByVal stringToEncrypt As String, ByVal key As String, Optional ByVal tipo As TypeSymmetric = TypeSymmetric.TripleDES) As String
		Select Case tipo
			Case TypeSymmetric.DES
				Dim des As DESCryptoServiceProvider = New DESCryptoServiceProvider()

				' note: DESCryptoServiceProvider.Key MUST BE 8 bytes or an exception will be thrown.
				Dim desKey As Byte() = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}

				Array.Copy(MD5Hash(key), desKey, 8)

				des.Key = desKey
				des.Mode = CipherMode.ECB

				Dim dataToEncrypt As Byte() = Encoding.UTF8.GetBytes(stringToEncrypt)

				Return Convert.ToBase64String(des.CreateEncryptor().TransformFinalBlock(dataToEncrypt, 0, dataToEncrypt.Length))

			Case TypeSymmetric.TripleDES

				Dim tripleDes As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()

				tripleDes.Key = MD5Hash(key)
				tripleDes.Mode = CipherMode.ECB

				Dim dataToEncrypt As Byte() = Encoding.UTF8.GetBytes(stringToEncrypt)

				Return Convert.ToBase64String(tripleDes.CreateEncryptor().TransformFinalBlock(dataToEncrypt, 0, dataToEncrypt.Length))

		End Select

		Return ""
	End Function

	''' <summary>
	''' decodifica stringa attraverso algorithmi simmetrici DES o TripleDES (scelta deve essere obbligata)
	''' </summary>
	''' <param name="encryptedString"></param>
	''' <param name="key"></param>
	''' <param name="tipo">DES o Tripled (obbligatoria selezione)</param>
	''' <returns>stringa decodificata (testo in UTF-8)</returns>
	''' <remarks></remarks>
	Public Function DecodificaSimmetrica(ByVal encryptedString As String, ByVal key As String, Optional ByVal tipo As TypeSymmetric = TypeSymmetric.TripleDES) As String
		Select Case tipo
			Case TypeSymmetric.DES
				Dim des As DESCryptoServiceProvider = New DESCryptoServiceProvider()

				' note: DESCryptoServiceProvider.Key MUST BE 8 bytes or an exception will be thrown.
				Dim desKey As Byte() = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}
				Array.Copy(MD5Hash(key), desKey, 8)

				des.Key = desKey
				des.Mode = CipherMode.ECB

				Dim dataToDecrypt As Byte() = Convert.FromBase64String(encryptedString)

				Return Encoding.UTF8.GetString(des.CreateDecryptor().TransformFinalBlock(dataToDecrypt, 0, dataToDecrypt.Length))

			Case TypeSymmetric.TripleDES

				Dim tripleDes As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()

				tripleDes.Key = MD5Hash(key)
				tripleDes.Mode = CipherMode.ECB

				Dim dataToDecrypt As Byte() = Convert.FromBase64String(encryptedString)
				Return Encoding.UTF8.GetString(tripleDes.CreateDecryptor().TransformFinalBlock(dataToDecrypt, 0, dataToDecrypt.Length))

		End Select

		Return ""
	End Function
#End Region
#Region "aSymmetric"
	Enum TypeASymmetric
		RSA = 1
		DSA = 13
	End Enum

	''' <summary>
	''' codifca buffer da cipher attraverso chiave pubblica del server
	''' </summary>
	''' <param name="plaintext"></param>
	''' <param name="chiave">chiave recuperabile server</param>
	''' <param name="padding"></param>
	''' <returns>byte() (ribaltabile nuovamente in stringa)</returns>
	''' <remarks></remarks>
	Public Function CodificaAsimmetrica(ByVal plaintext As String, ByVal chiave As String, ByVal padding As Boolean, ByVal tipo As TypeASymmetric) As Byte()
		Dim buffer As Byte()

		'codifca stringa in buffer
		buffer = System.Text.Encoding.Default.GetBytes(plaintext)

		Return CodificaAsimmetrica(buffer, chiave, padding, tipo)
	End Function

	''' <summary>
	''' codifca stringa attraverso chiave pubblica del server
	''' </summary>
	''' <param name="plaintext"></param>
	''' <param name="chiave">chiave recuperabile server</param>
	''' <param name="padding"></param>
	''' <returns>stringa Convertita</returns>
	''' <remarks></remarks>
	Public Function CodificaAsimmetricaToString(ByVal plaintext As String, ByVal chiave As String, ByVal padding As Boolean, ByVal tipo As TypeASymmetric) As String
		Dim l_buffer As Byte()
		Dim MystrEnc As String = String.Empty
		Dim myByte As Byte

		l_buffer = CodificaAsimmetrica(plaintext, chiave, padding, tipo)

		If Not IsNothing(l_buffer) Then
			For Each myByte In l_buffer
				MystrEnc &= myByte.ToString("x").PadLeft(2, "0"c)
			Next
			Return MystrEnc
		Else
			Return String.Empty
		End If


	End Function

	''' <summary>
	''' codifca il buffer attraverso chiave pubblica del server
	''' </summary>
	''' <param name="plaintext"></param>
	''' <param name="chiave">chiave recuperabile server</param>
	''' <param name="padding">padding</param>
	''' <returns>byte() da decodificare</returns>
	''' <remarks>vedi GetEncoding per conversioni automatiche</remarks>
	Public Function CodificaAsimmetrica(ByVal plaintext As Byte(), ByVal chiave As String, ByVal padding As Boolean, ByVal tipo As TypeASymmetric) As Byte()
		Dim cipherbytes As Byte()

		Dim parameters As CspParameters = New CspParameters(tipo)
		parameters.KeyContainerName = chiave
		parameters.Flags = CspProviderFlags.UseMachineKeyStore

		Dim RSA As New RSACryptoServiceProvider(2048, parameters)

		Dim pubKey As String = RSA.ToXmlString(False)
		Dim priKey As String = RSA.ToXmlString(True)
		cipherbytes = RSA.Encrypt(plaintext, padding)
		Dim parametriRsa As RSAParameters = RSA.ExportParameters(True)
		Dim esponenteDP As Byte() = parametriRsa.DP
		RSA.Clear()

		Return cipherbytes
	End Function

	''' <summary>
	''' Decodifca stringa attraverso la chiave recuperata dal server
	''' </summary>
	''' <param name="cipherText">A string of text that will be decrypted.</param>
	''' <param name="chiave">Chiave generata dal server</param>
	''' <param name="padding">padding</param>
	''' <returns>buffer byte() decodificato</returns>
	''' <remarks></remarks>
	Public Function DecodificaAsimmetrica(ByVal cipherText As String, ByVal chiave As String, ByVal padding As Boolean, ByVal tipo As TypeASymmetric) As Byte()
		Dim buffer As Byte()

		'conversione da stringa in buffer
		buffer = Stringhe._Stringhe.HexStringToBytes("0x" & cipherText)
		Return DecodificaAsimmetrica(buffer, chiave, padding, tipo)
	End Function

	''' <summary>
	''' Decodifca un buffer attraverso la chiave recuperata dal server
	''' </summary>
	''' <param name="cipherText"></param>
	''' <param name="chiave">Chiave generata dal server</param>
	''' <param name="padding">padding</param>
	''' <returns>string Decodificata</returns>
	''' <remarks></remarks>
	Public Function DecodificaAsimmetricaToString(ByVal cipherText As String, ByVal chiave As String, ByVal padding As Boolean, ByVal tipo As TypeASymmetric) As String
		Dim l_buffer As Byte()

		l_buffer = DecodificaAsimmetrica(cipherText, chiave, padding, tipo)

		If Not IsNothing(l_buffer) Then
			Return System.Text.Encoding.Default.GetString(l_buffer)
		Else
			Return String.Empty
		End If


	End Function


	''' <summary>
	''' decodifica array byte attraverso la chiave recuperata dal server
	''' </summary>
	''' <param name="cipherText"></param>
	''' <param name="chiave"></param>
	''' <param name="padding"></param>
	''' <returns>buffer byte() decodificato</returns>
	''' <remarks></remarks>
	Public Function DecodificaAsimmetrica(ByVal cipherText As Byte(), ByVal chiave As String, ByVal padding As Boolean, ByVal tipo As TypeASymmetric) As Byte()
		Dim Plain As Byte()

		Dim parameters As CspParameters = New CspParameters(tipo)
		parameters.KeyContainerName = chiave
		parameters.Flags = CspProviderFlags.UseMachineKeyStore

		Dim RSA As New RSACryptoServiceProvider(parameters)
		Plain = RSA.Decrypt(cipherText, padding)
		RSA.PersistKeyInCsp = True
		RSA.Clear()

		Return Plain
	End Function
#End Region

End Module
End Namespace
