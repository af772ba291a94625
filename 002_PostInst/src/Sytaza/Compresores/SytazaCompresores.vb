' Zips a list of files or a whole folder tree into one archive with SharpZipLib, and extracts an
' archive into a folder. Both directions report progress through an optional ProgressBar and
' status label. Compression stores each file under its path relative to a base folder. Extraction
' reads the archive twice: the first pass counts the entries to size the progress bar, and the
' second writes them out. Every output path is checked with RutaDentroDe before anything is
' created.
Imports ICSharpCode.SharpZipLib
Imports System.IO
Imports PostInst.Sytaza.WinForms.ProgressBar

Namespace Sytaza.Compresores
Module SytazaCompresores


    Public Function ComprimirFicheros(FicherosEntrada As List(Of String), RutaBase As String, Optional ByRef BarraProgreso As System.Windows.Forms.ProgressBar = Nothing, Optional ByRef LabelEstado As System.Windows.Forms.Label = Nothing, Optional FicheroSalida As String = "", Optional NivelCompresion As Integer = 6, Optional SobreescribirDestino As Boolean = True) As String

        ' An empty list fails before the output file is touched.
        If FicherosEntrada.Count = 0 Then Throw New Exception("No existen ficheros para comprimir!!")

        If (FicheroSalida <> "") Then
            If (IO.File.Exists(FicheroSalida)) Then
                If SobreescribirDestino Then
                    Try
                        IO.File.Delete(FicheroSalida)
                    Catch ex As Exception
                        Throw New Exception("No se ha podido eliminar el fichero de salida!!", ex)
                    End Try
                End If
            End If
        End If

        Dim Fichero As String
        Dim Compresor As Zip.ZipOutputStream = Nothing

        Try
            If Not BarraProgreso Is Nothing Then
                BarraProgreso.Minimum = 0
                BarraProgreso.Maximum = FicherosEntrada.Count
            End If

            If Not LabelEstado Is Nothing Then
                LabelEstado.Text = "Realizando operaciones previas..."
            End If

            ' Entry names are the input paths with the base folder and one separator removed. For
            ' example, RutaBase "C:\data" (7 characters) turns "C:\data\sub\f.txt" into
            ' "sub\f.txt".
            Dim inicioNombreInterno As Integer = RutaBase.Length + 1

            If (FicheroSalida = "") Then
                ' With no output name given, a timestamped .zip is created in the current
                ' directory, and that path is what the function returns.
                FicheroSalida = ".\ZIP" & Date.Now.ToString("yyMMddHHmmss") & ".zip"
            End If


            ' Without SobreescribirDestino an existing file is not replaced: CreateNew fails on it.
            Compresor = New Zip.ZipOutputStream(IO.File.Open(FicheroSalida, If(SobreescribirDestino, IO.FileMode.Create, IO.FileMode.CreateNew)))

            ' The level goes straight to SharpZipLib, where 0 stores without compression and 9
            ' compresses most.
            Compresor.SetLevel(NivelCompresion)

            For Each Fichero In FicherosEntrada
                ' The bar advances once for every listed file, missing ones included, which
                ' matches the Maximum of FicherosEntrada.Count.
                If Not BarraProgreso Is Nothing Then AumentarBarra(BarraProgreso, 1)
                If Not LabelEstado Is Nothing Then LabelEstado.Text = "Comprimiendo " & Fichero & "..."

                ' Paths that no longer exist are skipped without error and without producing an
                ' entry.
                If IO.File.Exists(Fichero) Then
                    Dim Entrada As System.IO.FileStream = IO.File.OpenRead(Fichero)

                    ' The array bound is Length - 1, so an empty file gives a zero-length buffer
                    ' and an empty entry.
                    Dim buffer(System.Convert.ToInt32(Entrada.Length - 1L)) As Byte
                    Entrada.Read(buffer, 0, buffer.Length)

                    Dim nombreInterno As String = Fichero.Substring(inicioNombreInterno)
                    Dim EntradaComprimida As New Zip.ZipEntry(nombreInterno)

                    Dim entradaOriginal As New FileInfo(Fichero)
                    ' The entry keeps the source file's last-write time, not the time the archive
                    ' was made.
                    EntradaComprimida.DateTime = entradaOriginal.LastWriteTime

                    EntradaComprimida.Size = Entrada.Length

                    Entrada.Close()

                    ' Add the entry to the zip file
                    Compresor.PutNextEntry(EntradaComprimida)
                    Compresor.Write(buffer, 0, buffer.Length)
                End If
            Next

            If Not LabelEstado Is Nothing Then
                LabelEstado.Text = "Finalizando operaciones..."
            End If

            ' Finish writes the archive's central directory; without it the zip would not be
            ' readable.
            Compresor.Finish()
            Compresor.Close()

        Catch ex As Exception
            ' Closes the partly written archive before rethrowing, so the output file handle is
            ' released on failure.
            If Not Compresor Is Nothing Then Compresor.Close()
            Throw New Exception("Se ha producido un error al comprimir los ficheros.", ex)
        End Try

        Return FicheroSalida

    End Function

    ''' <summary>
    ''' Collects every file under the folder, recursively, and hands the list to ComprimirFicheros
    ''' with overwriting always on. A missing folder throws before anything is written.
    ''' </summary>
    Public Function ComprimirCarpeta(Carpeta As String, Optional ByRef BarraProgreso As System.Windows.Forms.ProgressBar = Nothing, Optional ByRef LabelEstado As System.Windows.Forms.Label = Nothing, Optional FicheroSalida As String = "", Optional ByVal NivelCompresion As Integer = 6) As String

        If Not IO.Directory.Exists(Carpeta) Then Throw New Exception("No existe la carpeta a comprimir!!!")

        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(Carpeta)

        Dim ListaFicheros As List(Of String) = New List(Of String)
        Dim f As IO.FileInfo

        For Each f In di.GetFiles("*.*", IO.SearchOption.AllDirectories)
            ListaFicheros.Add(f.FullName)
        Next

        ' The listed names are full paths, so the base is the folder's full path without a final separator.
        Return ComprimirFicheros(ListaFicheros, di.FullName.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar), BarraProgreso, LabelEstado, FicheroSalida, NivelCompresion, True)


    End Function

    ''' <summary>
    ''' LabelEstado is typed Object, so its Text is set late-bound and any object with a Text
    ''' property works. The function returns True on success and throws on every failure, so it
    ''' never returns False.
    ''' </summary>
    Public Function DescomprimirFicheros(FicheroEntrada As String, Optional DirectorioSalida As String = "", Optional ByRef BarraProgreso As System.Windows.Forms.ProgressBar = Nothing, Optional ByRef LabelEstado As Object = Nothing, Optional BorrarFichero As Boolean = False) As Boolean

        If Not File.Exists(FicheroEntrada) Then
            Dim ms As String = "No existe el fichero " & FicheroEntrada & " o este no es accesible."
            Throw New Exception(ms, Nothing)
        End If

        If Not LabelEstado Is Nothing Then
            LabelEstado.Text = "Realizando operaciones previas..."
        End If
        Dim Origen As New Zip.ZipInputStream(File.OpenRead(FicheroEntrada))
        Dim Ent As Zip.ZipEntry
        Dim Nombre As String = ""
        Dim cantidad As Long = 0
        ' cantidad is incremented before the Nothing check, so it ends one above the entry count.
        ' For 3 entries it becomes 4, which matches the 4 bar increments of the second loop, where
        ' the last increment happens before GetNextEntry returns Nothing.
        Do

            Ent = Origen.GetNextEntry
            cantidad = cantidad + 1

            If Ent Is Nothing Then Exit Do
        Loop

        If Not BarraProgreso Is Nothing Then
            BarraProgreso.Minimum = 0
            BarraProgreso.Maximum = cantidad
        End If

        Origen.Close()

        ' The counting pass consumed the stream, so the archive is reopened for the extraction
        ' pass.
        Origen = New Zip.ZipInputStream(File.OpenRead(FicheroEntrada))

        If (Not DirectorioSalida = "") And (Not DirectorioSalida = ".") Then 'si variable vacia, se descomprime en la carpeta origen (unzip equivale a ejecutarlo en linux)
            If Not Directory.Exists(DirectorioSalida) Then
                Try
                    Directory.CreateDirectory(DirectorioSalida)
                Catch ex As Exception
                    Dim ms As String = "Error al crear el directorio " & DirectorioSalida
                    Throw New Exception(ms, ex)
                End Try
            End If
        Else

            ' "." makes every later path relative to the process's current directory.
            DirectorioSalida = "."
        End If

        Do

            If Not BarraProgreso Is Nothing Then AumentarBarra(BarraProgreso, 1)

            Ent = Origen.GetNextEntry

            If Ent Is Nothing Then Exit Do

            Dim NombreFichero As String = Ent.Name.Trim

            If Not LabelEstado Is Nothing Then
                LabelEstado.Text = "Descomprimiendo " & NombreFichero & "..."
            End If

            ' Entries whose names are empty or only whitespace are skipped.
            If NombreFichero <> "" Then
                ' A trailing separator marks a directory entry, so only a folder is created for
                ' it.
                If NombreFichero.EndsWith("\") Or NombreFichero.EndsWith("/") Then


                    'Crear la carpeta si no existe
                    Dim carpeta As String = ""
                    Try
                        ' Drops the trailing separator. A rejected path throws inside this Try, so
                        ' it reaches the caller wrapped as a directory-creation error.
                        carpeta = DirectorioSalida & "\" & Ent.Name.Substring(0, Ent.Name.Length - 1)
                        If Not RutaDentroDe(DirectorioSalida, carpeta) Then
                            Throw New Exception("La entrada " & Ent.Name & " queda fuera del directorio de salida.")
                        End If
                        System.IO.Directory.CreateDirectory(carpeta)
                    Catch ex As Exception
                        Dim mie As String = "No se ha podido crear el directorio " & carpeta
                        Throw New Exception(mie, ex)
                    End Try

                Else
                    Dim FicheroSalidaCompleto As String = DirectorioSalida & "\" & Ent.Name.Replace("/", "\")

                    ' Removes a space right after a separator, so "dir\ a.txt" becomes
                    ' "dir\a.txt".
                    FicheroSalidaCompleto = FicheroSalidaCompleto.Replace("\ ", "\")

                    ' Rejects entries such as "..\x.txt" that would resolve outside
                    ' DirectorioSalida.
                    If Not RutaDentroDe(DirectorioSalida, FicheroSalidaCompleto) Then
                        Throw New Exception("La entrada " & Ent.Name & " queda fuera del directorio de salida.")
                    End If

                    ' Creates parent folders even when the archive holds no separate directory
                    ' entry for them.
                    Dim CarpetaPadre As String = System.IO.Path.GetDirectoryName(FicheroSalidaCompleto)

                    If Not System.IO.Directory.Exists(CarpetaPadre) Then
                        Try
                            System.IO.Directory.CreateDirectory(CarpetaPadre)
                        Catch ex As Exception
                            Dim mie As String = "No se ha podido crear el directorio " & CarpetaPadre
                            Throw New Exception(mie, ex)
                        End Try
                    End If

                    Dim fs As System.IO.FileStream = Nothing

                    Try 'Zip original directoria "Subfichero.txt" - descomprimido - \Subdir\Subfichero.txt

                        ' File.Create overwrites an existing file of the same name.
                        fs = File.Create(FicheroSalidaCompleto)

                        Dim Tamanyo As Integer = &H800

                        ' An upper bound of &H7FF gives a 2048-byte chunk buffer.
                        Dim Datos(&H7FF) As Byte

                        Do


                            ' ZipInputStream reads only the current entry, so a return of 0 marks
                            ' the end of this file, not of the archive.
                            Tamanyo = Origen.Read(Datos, 0, Datos.Length)

                            If Tamanyo <= 0 Then Exit Do

                            fs.Write(Datos, 0, Tamanyo)

                        Loop

                        fs.Close()

                    Catch ex As Exception
                        If fs IsNot Nothing Then fs.Close()
                        Dim mie As String = "No se ha podido descromprimir el fichero " & FicheroSalidaCompleto
                        Throw New Exception(mie, ex)
                    End Try


                End If
            End If

        Loop

        Origen.Close()

        If Not LabelEstado Is Nothing Then
            LabelEstado.Text = "Finalizando operaciones..."
        End If

        ' The archive is deleted only after every entry has been extracted and the stream closed.
        If (BorrarFichero = True) Then
            Try
                IO.File.Delete(FicheroEntrada)
            Catch ex As Exception
                Throw New Exception("No se ha podido eliminar el fichero " & FicheroEntrada, ex)
            End Try
        End If

        Return True

    End Function

    ''' <summary>
    ''' Compares full paths with a separator appended to both, so "C:\out" contains "C:\out\a" and
    ''' itself but not "C:\outro\a". Relative parts such as ".." are resolved first, and the
    ''' comparison ignores case.
    ''' </summary>
    Private Function RutaDentroDe(Base As String, Ruta As String) As Boolean
        Dim baseCompleta As String = Path.GetFullPath(Base).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim rutaCompleta As String = Path.GetFullPath(Ruta).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return rutaCompleta.StartsWith(baseCompleta, StringComparison.OrdinalIgnoreCase)
    End Function

End Module
End Namespace
