' Serializable data holder that pairs a revision-part type and a title with three counts, all
' stored as strings.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' 실효조문 정보
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class EmpCompInfo

    Public Property LawRevPartType As FrameWork.com.LawRevPartType

    Public Property EmpTitleDesc As String = ""

    ''' <summary>
    ''' Counts start as empty strings, not zero, so callers must handle that case before parsing
    ''' them.
    ''' </summary>
    Public Property currCount As String = ""

    Public Property RevCount As String = ""

    Public Property diffCount As String = ""

End Class
