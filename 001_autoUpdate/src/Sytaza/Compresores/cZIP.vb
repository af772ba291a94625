' Packs files into a ZIP archive and extracts ZIP archives into a folder using SharpZipLib
' streams. ZipFiles reads each existing file fully into memory and writes it as an entry named by
' its path relative to a base folder. UnZipFiles walks the entries in order, creating folders and
' copying file contents in 2048-byte blocks. Folder and file targets are skipped unless
' RutaDentroDe confirms they resolve inside the output folder.
Imports System
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.GZip

Namespace Sytaza.Compresores
Public Class cZIP


    Public Shared Sub ZipFiles(ByVal fileNames() As String, ByVal rutaBase As String, ByVal zipFic As String, Optional ByVal crearAuto As Boolean = False, Optional ByVal Password As String = "")

        ' Entry names are cut after rutaBase and its separator. With rutaBase "C:\app" (length 6),
        ' "C:\app\bin\a.dll" gives "bin\a.dll". Each file must lie under rutaBase.
        Dim posSubPath As Integer = rutaBase.Length + 1

        Dim nomRuta As String

        If zipFic = "" Then
            zipFic = "."
            crearAuto = True
        End If

        If crearAuto Then
            ' With crearAuto, zipFic is a folder, and a name ZIPyyMMddHHmmss.zip built from the
            ' current time is appended. An empty zipFic becomes the current folder in this mode.
            zipFic = zipFic & "\ZIP" & DateTime.Now.ToString("yyMMddHHmmss") & ".zip"
        End If

        Dim fichero As String
        Dim inputFIC As System.IO.FileStream = Nothing
        ' FileMode.Create overwrites any existing archive at that path.
        Dim salidaZIP As ZipOutputStream = New ZipOutputStream(System.IO.File.Open(zipFic, IO.FileMode.Create))

        salidaZIP.SetLevel(6) '0-9
        salidaZIP.Password = Password

        For Each fichero In fileNames

            ' A failure on one file only closes its input, and the loop carries on with the next
            ' file.
            Try

                '
                ' Función de compresión
                '
                If System.IO.File.Exists(fichero) Then

                    ' 1) Leemos el fichero de disco como un flujo
                    inputFIC = System.IO.File.OpenRead(fichero)

                    ' 2) De dicho flujo lo pasamos a un array de bytes
                    Dim buffer(Convert.ToInt32(inputFIC.Length - 1)) As Byte
                    ' Files larger than the Int32 range make Convert.ToInt32 throw, so they are
                    ' skipped by the Catch.
                    inputFIC.Read(buffer, 0, buffer.Length)

                    ' 3) Obtenemos un punto de entrada
                    nomRuta = fichero.Substring(posSubPath)
                    Dim entryZIP As ZipEntry = New ZipEntry(nomRuta)


                    '' Marcamos toda la propiedad
                    Dim fi As System.IO.FileInfo
                    fi = New System.IO.FileInfo(fichero)
                    ' The entry keeps the source file's last modification time.
                    entryZIP.DateTime = fi.LastWriteTime
                    entryZIP.Size = inputFIC.Length


                    '' Terminamos de leer el fichero
                    inputFIC.Close()


                    '' 4) Agregamos el punto de salida del fichero al flujo de salida ZIP
                    salidaZIP.PutNextEntry(entryZIP)


                    '' 5) Conectamos el flujo de salida a nuestro fichero de origen
                    salidaZIP.Write(buffer, 0, buffer.Length)

                End If

            Catch ex As Exception
                If inputFIC IsNot Nothing Then inputFIC.Close()
            End Try

        Next

        '
        ' Marcamos el flujo como completado y lo cerramos
        '
        salidaZIP.Finish()
        ' Finish writes the archive's closing records, and Close then releases the output file.
        salidaZIP.Close()

    End Sub

    ''' <summary>
    ''' Extracts every entry of zipPathAndFile into outputFolder and can delete the archive
    ''' afterwards. The password is applied only when it is neither Nothing nor empty.
    ''' </summary>
    Public Shared Sub UnZipFiles(ByVal zipPathAndFile As String, ByVal outputFolder As String, ByVal password As String, ByVal deleteZipFile As Boolean)

        Dim s As New ZipInputStream(System.IO.File.OpenRead(zipPathAndFile))
        Dim theEntry As ZipEntry

        If password IsNot Nothing Then
            If password <> "" Then s.Password = password
        End If

        Dim target As String = outputFolder
        If target <> "" Then
            'We are creating files and directories 
            If Not IO.Directory.Exists(target) Then
                Try
                    ' Failures here are ignored, so a folder that cannot be created surfaces later
                    ' when its files are created.
                    IO.Directory.CreateDirectory(target)
                Catch ex As Exception

                End Try
            End If
        End If

        Dim cad As String = ""

        ' The absolute base ends in a separator, so a sibling such as "out2" cannot pass as being
        ' inside base "out".
        Dim baseCompleta As String = IO.Path.GetFullPath(target & "\")
        If Not baseCompleta.EndsWith(IO.Path.DirectorySeparatorChar) Then
            baseCompleta = baseCompleta & IO.Path.DirectorySeparatorChar
        End If

        Do

            theEntry = s.GetNextEntry()

            If theEntry Is Nothing Then Exit Do

            Dim cadEnt As String
            cadEnt = theEntry.Name.Trim
            If cadEnt = "" Then Continue Do

            If cadEnt.EndsWith("\") Or cadEnt.EndsWith("/") Then '' comprobamos si es un subdirectorio
                Try
                    Dim rutaCarpeta As String
                    ' Folder entries lose their trailing slash before being created.
                    rutaCarpeta = target & "\" & theEntry.Name.Substring(0, theEntry.Name.Length - 1)
                    If Not RutaDentroDe(rutaCarpeta, baseCompleta) Then Continue Do
                    IO.Directory.CreateDirectory(rutaCarpeta)
                    Continue Do

                Catch ex As Exception
                    Continue Do

                End Try
            End If

            Dim fileName As String
            Dim directoryName As String

            fileName = target & "\" & theEntry.Name.Replace("/", "\")
            ' A space right after a separator is dropped, so "docs/ a.txt" becomes "docs\a.txt".
            fileName = fileName.Replace("\ ", "\")
            ' Entries resolving outside the base, such as "..\..\x.dll", are skipped.
            If Not RutaDentroDe(fileName, baseCompleta) Then Continue Do
            directoryName = IO.Path.GetDirectoryName(fileName)
            If Not IO.Directory.Exists(directoryName) Then
                IO.Directory.CreateDirectory(directoryName)
            End If

            ' File.Create overwrites an existing file.
            Dim fs As IO.FileStream = IO.File.Create(fileName)

            Dim BLOQUE As Integer = 2048

            Dim leidos As Integer
            ' Starting at BLOQUE makes the loop run at least once. Read returns 0 at the end of
            ' the current entry.
            leidos = BLOQUE

            Dim data(BLOQUE - 1) As Byte
            Do While (leidos > 0)

                leidos = s.Read(data, 0, data.Length)
                If (leidos > 0) Then

                    fs.Write(data, 0, leidos)

                End If

            Loop
            fs.Close()

        Loop

        s.Close()
        '
        ' Elimiamos el archivo ZIP
        '
        If deleteZipFile Then

            Try
                ' If deletion fails, the error is ignored.
                IO.File.Delete(zipPathAndFile)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Expands ruta to an absolute path ending in a separator and checks, ignoring case, that it
    ''' starts with carpetaBase. That argument must already end in a separator. For example,
    ''' "C:\out\sub\..\a.txt" becomes "C:\out\a.txt\", which is inside "C:\out\".
    ''' </summary>
    Private Shared Function RutaDentroDe(ByVal ruta As String, ByVal carpetaBase As String) As Boolean
        Dim completa As String = IO.Path.GetFullPath(ruta)
        If Not completa.EndsWith(IO.Path.DirectorySeparatorChar) Then
            completa = completa & IO.Path.DirectorySeparatorChar
        End If
        Return completa.StartsWith(carpetaBase, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
End Namespace
