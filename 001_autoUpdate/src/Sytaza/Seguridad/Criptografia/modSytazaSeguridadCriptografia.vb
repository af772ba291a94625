Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Security.Cryptography.AesCryptoServiceProvider
Imports System.Runtime.InteropServices

Namespace Sytaza.Seguridad.Criptografia
Public Module modSytazaSeguridadCriptografia

    ''' <summary>
    ''' Keeps the first 12 of the 32 hex digits of the MD5 hash, in upper case.
    ''' </summary>
    Public Function CifraClave(ByVal Cadena As String) As String
        Return EncriptarEnMD5(Cadena).ToUpper.Substring(0, 12)
    End Function

    Public Function EncriptarEnMD5(ByVal Cadena As String) As String
        If Cadena Is Nothing Then
            Throw New ArgumentException("Debe especificar un valor para este parámetro", "Cadena")
        End If

        Dim proveedor As New MD5CryptoServiceProvider
        ' ASCII encoding replaces characters outside 0-127 with '?', so strings that differ only
        ' in such characters hash the same.
        Dim lineaOriginal As Byte() = Encoding.ASCII.GetBytes(Cadena)
        Dim respuesta As New StringBuilder

        lineaOriginal = proveedor.ComputeHash(lineaOriginal)
        For Each dato As Byte In lineaOriginal
            ' "x2" writes each of the 16 hash bytes as two lower-case hex digits, giving 32
            ' characters.
            respuesta.Append(dato.ToString("x2"))
        Next

        Return respuesta.ToString
    End Function

    Public Function EncriptarENSHA256(ByVal Cadena As String) As String
        If Cadena Is Nothing Then
            Throw New ArgumentException("Debe especificar un valor para este parámetro", "Cadena")
        End If
        Dim UE As New UnicodeEncoding
        ' UnicodeEncoding produces UTF-16 little-endian bytes, so the hash differs from one taken
        ' over the same text in ASCII.
        Dim claveByte() As Byte = UE.GetBytes(Cadena)
        Dim sha As New SHA256Managed
        Dim claveByteEncriptada() As Byte = sha.ComputeHash(claveByte)
        ' The 32-byte hash becomes a 44-character Base64 string.
        Dim respuesta As String = Convert.ToBase64String(claveByteEncriptada)
        Return respuesta
    End Function

    ''' <summary>
    ''' Hashes the file by streaming its contents. Throws FileNotFoundException when the path does
    ''' not exist and wraps any read error.
    ''' </summary>
    Public Function CalcularMD5Fichero(ByVal RutaFichero As String) As String
        If System.IO.File.Exists(RutaFichero) Then
            Dim MD5Hasher As New MD5CryptoServiceProvider
            Dim Bytes() As Byte
            Dim Respuesta As String = ""
            Dim Fichero As FileStream = Nothing

            Try
                Fichero = File.Open(RutaFichero, FileMode.Open, FileAccess.Read)
                Bytes = MD5Hasher.ComputeHash(Fichero)
                Fichero.Close()
                ' BitConverter yields upper-case pairs separated by dashes; removing the dashes
                ' leaves 32 upper-case hex digits, unlike the lower-case output of EncriptarEnMD5.
                Respuesta = BitConverter.ToString(Bytes)
                Respuesta = Respuesta.Replace("-", "")
            Catch ex As Exception
                If Fichero IsNot Nothing Then Fichero.Close()
                Throw New Exception("Error en el cálculo MD5 del fichero", ex)
            End Try

            Return Respuesta
        Else
            Throw New System.IO.FileNotFoundException
        End If
    End Function


    ''' <summary>
    ''' Encrypts a file with Rijndael, using a 32-byte key derived from clave and a 16-byte IV
    ''' derived from segundaClave, which defaults to clave. Returns True on success; errors are
    ''' rethrown.
    ''' </summary>
    Public Function EncriptarFichero(ByVal rutaFichero As String, ByVal rutaFicheroEncriptado As String, ByVal clave As String, Optional ByVal segundaClave As String = "") As Boolean
        Dim ficheroSinEncriptar As FileStream = Nothing
        Dim ficheroEncriptado As FileStream = Nothing
        Dim ficheroCifrado As CryptoStream = Nothing
        If String.IsNullOrEmpty(segundaClave) Then segundaClave = clave

        Try
            ficheroSinEncriptar = New FileStream(rutaFichero, FileMode.Open, FileAccess.Read)
            ficheroEncriptado = New FileStream(rutaFicheroEncriptado, FileMode.OpenOrCreate, FileAccess.Write)

            ' OpenOrCreate keeps an existing file's bytes, so truncating to zero stops a longer
            ' previous file from leaving stale data after the new output.
            ficheroEncriptado.SetLength(0)
            ' The array holds 4097 bytes, but each read fills at most the first 4096.
            Dim buffer(4096) As Byte

            Dim bytesLeidos As Integer
            Dim longitud As Long = 0
            Dim longitudTotal As Long = ficheroSinEncriptar.Length

            Dim cifrado As New RijndaelManaged
            ' With the library defaults of CBC and PKCS7 padding, the output is rounded up to the
            ' next 16-byte block, adding a full block when the length is already a multiple of 16.
            ' So 100 bytes become 112 and 4096 bytes become 4112.
            ficheroCifrado = New CryptoStream(ficheroEncriptado, cifrado.CreateEncryptor(CreateKey(clave), CreateIV(segundaClave)), CryptoStreamMode.Write)

            ' The loop stops once as many bytes as the source's starting length have passed
            ' through.
            While longitud < longitudTotal
                bytesLeidos = ficheroSinEncriptar.Read(buffer, 0, 4096)
                ficheroCifrado.Write(buffer, 0, bytesLeidos)
                longitud += bytesLeidos
            End While

            Return True
        Catch ex As Exception
            Throw ex
        Finally
            ' The CryptoStream is closed first so it writes the final padded block before the
            ' files are closed.
            If Not ficheroCifrado Is Nothing Then ficheroCifrado.Close()
            If Not ficheroSinEncriptar Is Nothing Then ficheroSinEncriptar.Close()
            If Not ficheroEncriptado Is Nothing Then ficheroEncriptado.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reverses EncriptarFichero: the same clave and segundaClave must be given, and segundaClave
    ''' again defaults to clave.
    ''' </summary>
    Public Function DesencriptarFichero(ByVal rutaFichero As String, ByVal rutaFicheroDesencriptado As String, ByVal clave As String, Optional ByVal SegundaClave As String = "") As Boolean
        Dim ficheroEncriptado As FileStream = Nothing
        Dim ficheroDesencriptado As FileStream = Nothing
        Dim ficheroDescifrado As CryptoStream = Nothing
        If String.IsNullOrEmpty(SegundaClave) Then SegundaClave = clave

        Try
            ficheroEncriptado = New FileStream(rutaFichero, FileMode.Open, FileAccess.Read)
            ficheroDesencriptado = New FileStream(rutaFicheroDesencriptado, FileMode.OpenOrCreate, FileAccess.Write)

            ' Truncation matters here too, since a longer existing output file would otherwise
            ' keep bytes past the end of the decrypted data.
            ficheroDesencriptado.SetLength(0)
            Dim buffer(4096) As Byte

            Dim bytesLeidos As Integer
            Dim longitud As Long = 0
            Dim longitudTotal As Long = ficheroEncriptado.Length

            Dim cifrado As New RijndaelManaged
            ' The decryptor runs in Write mode, so plaintext is produced as ciphertext is pushed
            ' in, and the padding is checked and stripped at Close.
            ficheroDescifrado = New CryptoStream(ficheroDesencriptado, cifrado.CreateDecryptor(CreateKey(clave), CreateIV(SegundaClave)), CryptoStreamMode.Write)

            While longitud < longitudTotal
                bytesLeidos = ficheroEncriptado.Read(buffer, 0, 4096)
                ficheroDescifrado.Write(buffer, 0, bytesLeidos)
                longitud += bytesLeidos
            End While

            Return True
        Catch ex As Exception
            Throw ex
        Finally
            ' A wrong password makes the last block fail in Close; the files are closed all the same.
            Try
                If Not ficheroDescifrado Is Nothing Then ficheroDescifrado.Close()
            Finally
                If Not ficheroEncriptado Is Nothing Then ficheroEncriptado.Close()
                If Not ficheroDesencriptado Is Nothing Then ficheroDesencriptado.Close()
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Turns the password into a 256-bit key. Each character's Asc code is masked to its low 8
    ''' bits, the bytes are hashed with SHA-512, and the first 32 of the 64 hash bytes are kept.
    ''' </summary>
    Private Function CreateKey(ByVal strPassword As String) As Byte()
        Dim chrData() As Char = strPassword.ToCharArray
        Dim intLength As Integer = chrData.GetUpperBound(0)
        ' GetUpperBound returns the last index, so declaring the array with it gives exactly one
        ' byte per character.
        Dim bytDataToHash(intLength) As Byte

        For i As Integer = 0 To chrData.GetUpperBound(0)
            bytDataToHash(i) = CByte(Asc(chrData(i)) And &HFF)
        Next

        Dim SHA512 As New SHA512Managed
        Dim bytResult() As Byte = SHA512.ComputeHash(bytDataToHash)
        Dim bytHash(31) As Byte

        For i As Integer = 0 To 31
            bytHash(i) = bytResult(i)
        Next
        Return bytHash
    End Function

    ''' <summary>
    ''' Same derivation as CreateKey, but keeps bytes 32 to 47 of the SHA-512 hash. For one
    ''' password, the key and the IV therefore come from separate parts of the same hash.
    ''' </summary>
    Private Function CreateIV(ByVal strPassword As String) As Byte()
        Dim chrData() As Char = strPassword.ToCharArray
        Dim intLength As Integer = chrData.GetUpperBound(0)
        Dim bytDataToHash(intLength) As Byte

        For i As Integer = 0 To chrData.GetUpperBound(0)
            bytDataToHash(i) = CByte(Asc(chrData(i)) And &HFF)
        Next
        Dim SHA512 As New SHA512Managed
        Dim bytResult() As Byte = SHA512.ComputeHash(bytDataToHash)
        Dim bytIV(15) As Byte

        For i As Integer = 32 To 47
            bytIV(i - 32) = bytResult(i)
        Next
        Return bytIV
    End Function

End Module
End Namespace
