Namespace MideBex

    ' The main form's renamer: the batch run's new names from the name mask.
    Public Class FileRenamer

        ' The mask with its run of "#" replaced by the number, padded to the run's length ("pic_##", 3 -> "pic_03");
        ' a mask without "#" gets the number at its end.
        Friend Function NewName(ByVal mask As String, ByVal number As Integer) As String
            If Not mask.Contains("#") Then Return mask & CStr(number)
            Return Text.RegularExpressions.Regex.Replace(mask, "#+", Function(m) number.ToString(New String("0"c, m.Length)))
        End Function

    End Class

End Namespace
