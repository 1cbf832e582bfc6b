''' <summary>
''' The events carry no arguments. Handlers must read outcomes back through properties such as
''' blnSaved and FailedMessage.
''' </summary>
Public Interface IGwanbo

    Event SucessCreateFile()
    Event CreatedGwanboFile()

    Event BatchGwanbo()


    Property Index As Integer

    Property RequestNo As Integer

    Property RequestFilePath As String

    Property OpenKeyType As String

    Property OpenKey As String


    ''' <summary>
    ''' Read-only members like this one can only be set by the implementing class.
    ''' </summary>
    ReadOnly Property UserSeq As String


    Property LS_Nm As String

    Property LS_CLS_Nm As String

    ReadOnly Property REV_TYPE As String


    Property ANC_NO As String

    ''' <summary>
    ''' DateTime is a value type, so an unset date reads DateTime.MinValue, never Nothing.
    ''' </summary>
    Property ANC_YD As DateTime

    Property CPT_OFI_ORG_NM As String

    ReadOnly Property FL_PTH As String

    Property DocumentPreview As Boolean

    '''<summary>Loading된 법령이 저장되어 있는 위치</summary>
    Property LocatedLoadLawFilePath As String

    '''<summary>저장될 위치(이위치는 화면에 수정내용을 담고 있는 문서가 있을 때 유효)</summary>
    Property LocateSaveLawFilePath As String

    '''<summary>저장되었는지?</summary>
    Property blnSaved As Boolean

    '''<summary>실패했을 경우, 실패에 대한 정보</summary>
    ReadOnly Property FailedMessage As Exception

    Property Replaced_Org_Nm As Boolean

    '=======================General Purpose Property ==========================
    Property PlanDocuData() As String
    Property OfficialDocData() As String

    '=======================Link Property==========================
    '''<summary>화면에 표시 될 Control</summary>
    Property ctrl() As System.Windows.Forms.UserControl

    Sub DownloadLawFileFromServer()
    Sub WebRequestLawInfoFromServer()



End Interface
