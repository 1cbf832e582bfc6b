Imports LawEditor.FrameWork.Com

''' <summary>
''' 서버 실행 정보
''' The command line of a draft opened from or saved to the server (LawViewMainLawData.LawCommandLine).
''' </summary>
<Serializable()> _
Public Class LawViewDataServerInfo

    Public Enum CommandLineType
        OPEN
        EDITOR
        Modify
        ServerFile
    End Enum

    Public Property CommandType As CommandLineType
    Public Property LbicId As String = ""
    Public Property UsrSeq As String = ""
    Public Property EditorType As LawEditorType
    Public Property lbPrcStsCd As String = ""
    Public Property LawinfoXmlString As String = ""
    Public Property FullCommandLine As String = ""

End Class
