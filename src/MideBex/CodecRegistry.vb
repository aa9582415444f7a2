Imports Formats
Imports Helpers

Namespace MideBex
    Friend Module CodecRegistry

    #Region " Types "
      ''' <summary>
      ''' Returns the EncoderInfo registered for the given format, or the system default
      ''' </summary>
      Friend Function GetEncoder(ByVal formatName As String) As EncoderInfo

        Dim encs As String = formatName

        ' In VB, Nothing compares equal to "", so a null name also falls back to the default.
        If encs <> "" Then

          Dim encs2 As String = encs.ToLower

          If encs2.StartsWith(String.Intern(StringLookup.UnpackString("ndfg", 1888904463))) Then
            ' Mid is 1-based, so this drops only the first character: a 4-character name keeps its
            ' last 3.
            encs2 = Mid(encs2, 2, encs2.Length - 1)
            If AppState.IdByName.ContainsKey(encs2) Then
              ' Every id stored in IdByName must be a valid index into ImageEncoders.
              Return AppState.Encoders(AppState.IdByName(encs2))
            End If
          Else
            If AppState.IdByName.ContainsKey(encs2) Then
              Return AppState.Encoders(AppState.IdByName(encs2))
            End If
          End If

        End If

        Return AppState.DefaultEncoder

      End Function

      ''' <summary>
      ''' Returns the DecoderInfo registered for the given format, or the system default
      ''' </summary>
      Friend Function GetDecoder(ByVal formatName As String) As DecoderInfo

        Dim decs As String = formatName

        If decs <> "" Then
          Dim decs2 As String = decs.ToLower
          If decs2.StartsWith(String.Intern(StringLookup.UnpackString("afmb", 691215394))) Then
            decs2 = Mid(decs2, 2, decs2.Length - 1)
          End If
          If AppState.IdByName.ContainsKey(decs2) Then
            Return AppState.Decoders(AppState.IdByName(decs2))
          End If
        End If

        Return AppState.DefaultDecoder

      End Function

      ''' <summary>
      ''' Adds the supported format masks to the list, each with the given id
      ''' </summary>
      Friend Sub RegisterAliases(ByVal masks As String, ByVal formatId As Integer)

        Dim csup As String = masks

        Dim arr() As String = Split(csup, String.Intern(StringLookup.UnpackString("kimb", 1984502863)))
        Dim i As Integer = 0
        Do While i < arr.Length
          Dim maski As String = arr(i)
          ' Keys are stored in lowercase to match the lowercased lookups.
          Dim maskw As String = Replace(maski, String.Intern(StringLookup.UnpackString("bgnacgeb", 89263415)), "").ToLower

          ' If a mask is already registered, the first id is kept and Add is never called with a
          ' duplicate key.
          If Not AppState.IdByName.ContainsKey(maskw) Then
            AppState.IdByName.Add(maskw, formatId)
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
