Imports LawEditor.Biz.Structure.View

''' <summary>
''' What the server save of each kind of law (Lsi, Admrul, Ordin, Anclaw) offers: the list of drafts
''' saved on the server, the download of one, and the upload of the workspace.
''' </summary>
Public MustInherit Class WorkspaceServerSaveIF

    ''' <summary>The class name, put before the log lines.</summary>
    Protected m_class_name As String = ""

    ''' <summary>The local path of the law file downloaded with a draft that was made in the former editor, or "".</summary>
    Public lsb_rvs_legacyLawContentPath As String = ""

    ''' <summary>The local path of the last file downloaded from the server.</summary>
    Public LawDownLocalFile As String = ""

    Public MustOverride Function getSeverSavedList() As DataTable

    Public Overridable Function requestServerSavedInfo(ByVal lbic_id As String, ByVal userSeq As String, ByVal editType As String) As String
        Return ""
    End Function

    Public MustOverride Function downloadLawFile(ByVal ServerInfo As LawViewDataServerInfo, Optional ByVal isEtcLaw As Boolean = False) As Object

    Public MustOverride Sub SetLawMainDataUpLoad(ByVal workspaceDataList As LawViewMainList)

End Class
