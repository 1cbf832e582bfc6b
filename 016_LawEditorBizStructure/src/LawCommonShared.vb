Public Class LawCommonShared
    ''' <summary>
    '''  변환 파일 다른 포맷 비정형 Index 파일
    ''' </summary>
    Public Shared ReadOnly LawFilePathUnFormalIndexList As String = String.Format("{0}\UnFormalIndex.xml", FrameWork.Com.UtilFolder.GetConfigFolder())
    Public Shared LawUnFormalIndexList As New LawUnFormalIndex

End Class
