''' <summary>
''' Issues increasing Long IDs from a shared public counter; the first call returns 1 unless UID was
''' set beforehand.
''' </summary>
Module UIDGen
    Public UID As Long

    Public Function GetUID() As Long
        UID = UID + 1
        Return UID
    End Function

End Module
