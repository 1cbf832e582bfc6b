' Shared process-wide editor data, with every member Shared on a MustInherit class. Fixed file
' paths are split between the per-user folder (recent lists, button groups, tabs, HWP layout) and
' the config folder (base tabs, inner IP list, word and spacing lists). Shared fields hold lists,
' texts, settings and flags used across the program. Two version fields decide through
' isPossibletoUseThread whether threads may be used.
Imports System.Collections.Generic
Imports LawEditor.FrameWork.Com.UtilJson

Public MustInherit Class LawEditorProgramInfo

    ''' <summary>
    ''' Built once at type initialization from UtilFolder.GetUserFolder; being ReadOnly, these paths
    ''' never change afterwards.
    ''' </summary>
    Public Shared ReadOnly LawFilePathRecentList As String = String.Format("{0}\LawFilelist.LawDat", UtilFolder.GetUserFolder)
    Public Shared ReadOnly LawFilePathRecentPGList As String = String.Format("{0}\LawFilePGlist.LawDat", UtilFolder.GetUserFolder)
    Public Shared ReadOnly LawFilePathConfigHwp As String = String.Format("{0}\LawConfigHwp.LawDat", UtilFolder.GetUserFolder)
    Public Shared ReadOnly LawFilePathConfigBtnGrp As String = String.Format("{0}\LawConfigBtnGrp.LawDat", UtilFolder.GetUserFolder)
    Public Shared ReadOnly LawFilePathConfigBtnGrpExcept As String = String.Format("{0}\LawConfigBtnGrpExcept.LawDat", UtilFolder.GetUserFolder)
    Public Shared ReadOnly LawFilePathConfigBtnGrpPG As String = String.Format("{0}\LawConfigBtnGrpPG.LawDat", UtilFolder.GetUserFolder)
    Public Shared ReadOnly LawFilePathConfigTab As String = String.Format("{0}\LawConfigTab.LawDat", UtilFolder.GetUserFolder)
    Public Shared ReadOnly LawFilePathConfigTabPG As String = String.Format("{0}\LawConfigTabPG.LawDat", UtilFolder.GetUserFolder)
    ''' <summary>
    ''' The paths from here on use the config folder rather than the user folder.
    ''' </summary>
    Public Shared ReadOnly LawFilePathConfigTabBase As String = String.Format("{0}\LawConfigTabBase.LawDat", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathConfigTabBasePG As String = String.Format("{0}\LawConfigTabBasePG.LawDat", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathNetworkInnerIP As String = String.Format("{0}\NetworkInnerIP.Dat", UtilFolder.GetConfigFolder)

    Public Shared ReadOnly LawFilePathAlbub As String = String.Format("{0}\EzLaw2.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathLawinfo As String = String.Format("{0}\lawinfo.xml", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathAuto As String = String.Format("{0}\AutoCorrection.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathNewJoMun As String = String.Format("{0}\NewJoMun.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathEasyLaw As String = String.Format("{0}\알법검토.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathEasyLaw2 As String = String.Format("{0}\용어정비.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathCheckWordNew As String = String.Format("{0}\용어정비2.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathCheckWordAbbreviation As String = String.Format("{0}\Abbreviation.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathCheckSpace As String = String.Format("{0}\띄어쓰기.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathCheckWordHelp As String = String.Format("{0}\용어정비2도움말.txt", UtilFolder.GetConfigFolder)
    Public Shared ReadOnly LawFilePathCheckHanja As String = String.Format("{0}\틀리기 쉬운 단어 및 한자.txt", UtilFolder.GetConfigFolder)

    ''' <summary>
    ''' With these defaults (major 80), isPossibletoUseThread returns True until the fields are
    ''' changed.
    ''' </summary>
    Public Shared hwpProgramVersion_major As Integer = 80
    Public Shared hwpProgramVersion_full As Integer = 100

    Public Shared LawUserInfo As New LawUserInfoData
    Public Shared LawConfigBtnGrp As New List(Of String)
    Public Shared LawConfigBtnGrpExcept As New List(Of String)
    Public Shared LawConfigBtnGrpPG As New List(Of String)
    ''' <summary>
    ''' Each tab entry maps LawWorkDetType keys to strings. The PG variant is kept separately, like
    ''' the PG button group and the PG paths.
    ''' </summary>
    Public Shared LawConfigWorkTab As New List(Of Dictionary(Of LawWorkDetType, String))
    Public Shared LawConfigWorkTabPG As New List(Of Dictionary(Of LawWorkDetType, String))
    Public Shared LawConfigHwpInfo As New LawConfHwpInfoData
    Public Shared LawRecentFiles As New LawRecentFiles
    Public Shared LawNetworkInnerIP As New List(Of String)

    Public Shared LawAlbubList As String
    Public Shared LawAutoList As String
    Public Shared NewJoMunList As String
    Public Shared EasyLawAnalysis As String
    Public Shared wordAnalysis As String
    Public Shared wordAnalysisNew As String

    Public Shared Abbr() As String
    Public Shared wordAnalysisSpace As String
    Public Shared wordAnalysisNewHelp As String
    Public Shared wordAnalysisHanja As String


    ''' <summary>
    ''' Returns False for major version 120. It also returns False for major 100 when full lies in
    ''' 1000010141 up to but not including 1000010292, or is 1000010376 or above. For example, major
    ''' 100 with full 1000010300 falls in the gap and gives True, and any other major gives True.
    ''' </summary>
    Public Shared Function isPossibletoUseThread() As Boolean
        If (hwpProgramVersion_major = 100 AndAlso ((hwpProgramVersion_full >= 1000010141 AndAlso hwpProgramVersion_full < 1000010292) OrElse (hwpProgramVersion_full >= 1000010376))) _
        OrElse hwpProgramVersion_major = 120 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared BundleRevChk As Boolean = False
    Public Shared Property LawLoginOn As Boolean = False
End Class
