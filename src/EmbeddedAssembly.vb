''' <summary>
''' Loads an assembly stored as a manifest resource of the running assembly and keeps it in a shared
''' dictionary for Get. The dictionary is keyed by full name, compared case-insensitively. Load
''' first tries Assembly.Load on the raw bytes. If that throws, it writes the bytes to the temp
''' folder under FileName and loads that file instead. An existing temp file is reused when its
''' SHA-1 hash matches the resource. A missing resource or a failing file load leaves the dictionary
''' unchanged, with no report.
''' </summary>
Public Class EmbeddedAssembly

    Private Shared fAssemblyDictionary As Dictionary(Of String, Reflection.Assembly) = Nothing

    Public Shared Sub Load(ResourceString As String, FileName As String)

        If fAssemblyDictionary Is Nothing Then

            fAssemblyDictionary = New Dictionary(Of String, Reflection.Assembly)(StringComparer.OrdinalIgnoreCase)

        End If

        Dim DataArray As Byte() = Nothing
        Dim TempLocation As String
        Dim assm As System.Reflection.Assembly = Nothing

        Dim ExecutingAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        Dim strm As IO.Stream = ExecutingAssembly.GetManifestResourceStream(ResourceString)

        Try

            ' A resource name not found in the running assembly makes Load do nothing.
            If (strm Is Nothing) Then
                Exit Sub
            End If

            ReDim DataArray(CInt(strm.Length) - 1)
            strm.Read(DataArray, 0, CInt(strm.Length))

            Try

                assm = System.Reflection.Assembly.Load(DataArray)
                fAssemblyDictionary.Add(assm.FullName, assm)

                ' The Finally below still disposes the stream before this return leaves.
                Exit Sub

            Catch

                'Hmm, this happens if, for instance, the user has more than one CPU or Operating Sytem
                'Rather than fail outright, save the DLL to a temp location and use LoadFile

            End Try


        Finally

            If strm IsNot Nothing Then
                strm.Dispose()
            End If

        End Try

        Dim FileOk As Boolean = False
        TempLocation = ""

        Using sha As New System.Security.Cryptography.SHA1CryptoServiceProvider()

            ' The hash only decides whether the temp file must be rewritten; equal hashes leave
            ' the existing copy in place.
            Dim fileHash As String = BitConverter.ToString(sha.ComputeHash(DataArray)).Replace("-", String.Empty)

            TempLocation = String.Format("{0}{1}", System.IO.Path.GetTempPath(), FileName)

            If IO.File.Exists(TempLocation) Then

                Dim tempBytes As Byte() = IO.File.ReadAllBytes(TempLocation)
                Dim tempHash As String = BitConverter.ToString(sha.ComputeHash(tempBytes)).Replace("-", String.Empty)

                ' check existing file hash
                FileOk = (fileHash = tempHash)

            Else
                FileOk = False
            End If

        End Using


        Try

            'write the temp file if required
            If Not FileOk Then
                IO.File.WriteAllBytes(TempLocation, DataArray)
            End If

            'Load the DLL into memory
            assm = System.Reflection.Assembly.LoadFile(TempLocation)
            fAssemblyDictionary.Add(assm.FullName, assm)

        Catch ex As Exception
        End Try

    End Sub

    Public Shared Function [Get](AssemblyFullName As String) As System.Reflection.Assembly

        ' Nothing comes back before any Load has added an entry, or for a name never loaded.
        If (fAssemblyDictionary Is Nothing) OrElse (fAssemblyDictionary.Count = 0) Then

            Return Nothing

        End If

        If fAssemblyDictionary.ContainsKey(AssemblyFullName) Then

            Return fAssemblyDictionary(AssemblyFullName)
        End If

        Return Nothing
    End Function

End Class
