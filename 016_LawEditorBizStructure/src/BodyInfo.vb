''' <summary>
''' Declares Serializable classes for body, section, page, note, border-fill and column settings;
''' none has any member, so each instance carries no state and serializes with no data.
''' </summary>
<Serializable()> _
Public Class BodyInfo
End Class
<Serializable()> _
Public Class SectionInfo
End Class
<Serializable()> _
Public Class PInfo
End Class
<Serializable()> _
Public Class SecDEFInfo
End Class
<Serializable()> _
Public Class StartNumberInfo

End Class
<Serializable()> _
Public Class HideInfo


End Class
''' <summary>
''' Has no page size or margin members; PageMarginInfo below is a separate empty class, not a nested
''' one.
''' </summary>
<Serializable()> _
Public Class PageDEFInfo

End Class
<Serializable()> _
Public Class PageMarginInfo

End Class
<Serializable()> _
Public Class FootNoteShapeInfo

End Class
<Serializable()> _
Public Class AutoNumformatInfo


End Class
<Serializable()> _
Public Class NoteLineInfo

End Class
<Serializable()> _
Public Class NoteSpacingInfo

End Class
<Serializable()> _
Public Class NoteNumberingInfo


End Class
<Serializable()> _
Public Class NotePlacementInfo


End Class
<Serializable()> _
Public Class EndNoteShapeInfo


End Class
<Serializable()> _
Public Class PageBorderFillInfo
End Class
<Serializable()> _
Public Class ColDEFInfo
End Class
