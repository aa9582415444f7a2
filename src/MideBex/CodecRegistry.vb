Imports Formats
Imports Helpers

Namespace MideBex
    Friend Module CodecRegistry

    #Region " Types "
      ''' <summary>
      ''' Returns the EncoderInfo registered for the given format, or the system default
      ''' </summary>
      Friend Function GetEncoder(ByVal formatName As String) As EncoderInfo

        ' In VB, Nothing compares equal to "", so a null name also falls back to the default.
        If formatName <> "" Then

          Dim key As String = formatName.ToLower

          If key.StartsWith(String.Intern(StringLookup.UnpackString("ndfg", 1888904463))) Then
            ' Mid is 1-based, so this drops only the first character: a 4-character name keeps its
            ' last 3.
            key = Mid(key, 2, key.Length - 1)
            If AppState.IdByName.ContainsKey(key) Then
              ' Every id stored in IdByName must be a valid index into Encoders.
              Return AppState.Encoders(AppState.IdByName(key))
            End If
          Else
            If AppState.IdByName.ContainsKey(key) Then
              Return AppState.Encoders(AppState.IdByName(key))
            End If
          End If

        End If

        Return AppState.DefaultEncoder

      End Function

      ''' <summary>
      ''' Returns the DecoderInfo registered for the given format, or the system default
      ''' </summary>
      Friend Function GetDecoder(ByVal formatName As String) As DecoderInfo

        If formatName <> "" Then
          Dim key As String = formatName.ToLower
          If key.StartsWith(String.Intern(StringLookup.UnpackString("afmb", 691215394))) Then
            key = Mid(key, 2, key.Length - 1)
          End If
          If AppState.IdByName.ContainsKey(key) Then
            Return AppState.Decoders(AppState.IdByName(key))
          End If
        End If

        Return AppState.DefaultDecoder

      End Function

      ''' <summary>
      ''' Adds the supported format masks to the list, each with the given id
      ''' </summary>
      Friend Sub RegisterAliases(ByVal masks As String, ByVal formatId As Integer)

        Dim arr() As String = Split(masks, String.Intern(StringLookup.UnpackString("kimb", 1984502863)))
        Dim i As Integer = 0
        Do While i < arr.Length
          Dim mask As String = arr(i)
          ' Keys are stored in lowercase to match the lowercased lookups.
          Dim key As String = Replace(mask, String.Intern(StringLookup.UnpackString("bgnacgeb", 89263415)), "").ToLower

          ' If a mask is already registered, the first id is kept and Add is never called with a
          ' duplicate key.
          If Not AppState.IdByName.ContainsKey(key) Then
            AppState.IdByName.Add(key, formatId)
          End If

          i += 1
        Loop

      End Sub

      ''' <summary>
      ''' Returns List of Supported formats
      ''' </summary>
      Friend Function ListNames() As String
        Dim fs As String = ""
        For Each key As String In AppState.IdByName.Keys
          fs = fs & String.Intern(StringLookup.UnpackString("pkkbalbc", 1413028485)) & key & String.Intern(StringLookup.UnpackString("ejic", 1091119193))
        Next
        ' Left with a negative length throws, so an empty registry must return before trimming.
        If fs.Length = 0 Then
          Return fs
        End If
        Return Left(fs, fs.Length - 1)
      End Function

    #End Region

    End Module
End Namespace
