''' <summary> 로그인 시 사용자 정보 입력 </summary>
Public Class LawUserInfoData
    ''' <summary>
    ''' Every public property of this class is saved and loaded by name through reflection.
    ''' Renaming one leaves its stored value behind, and each must round-trip through ToString
    ''' and Convert.ChangeType.
    ''' </summary>
    Public Property UserId As String = ""    '' 사용자 ID
    Public Property UserName As String = ""  '' 사용자 성명
    Public Property LogMacAddress As String = ""   '' mac address
    Public Property LoginRelType As String = "LAWMK"
    Public Property Phone As String = ""                '' 사용자 전화번호
    Public Property FS_ORG_CD As String = ""                '' 구 기관코드
    Public Property UserOrgKind As String = ""              '' 사용자 기관분류
    Public Property SelfOrgName As String = ""              '' 소속기관명
    Public Property SelfOrgName_Detail As String = ""              '' 소속기관명  소부처
    Public Property usrTpNm As String = ""              '' 소속기관명  소부처
    Public Property SelfOrgCode As String = ""              '' 소속기관코드
    Public Property SelfOrgCode_Detail As String = ""              '' 소속기관코드
    Public Property SelfUpOrgCode As String = ""            '' 소속기관 상위 코드
    Public Property UserUseDiv As String = ""               '' 사용자 사용구분
    Public Property DutyName As String = ""                 '' 직위
    Public Property DeptName As String = ""                 '' 부서
    Public Property Cell_Number As String = ""              '' HP
    Public Property FaxNumber As String = ""                '' Fax
    Public Property OfficeHomePage As String = ""           '' 홈페이지
    Public Property OfficeAddress As String = ""            '' 기관주소
    Public Property Email As String = ""                    '' email
    Public Property AgendaDept As String = ""               '' 법제업무담당부서
    Public Property AgendaPhone As String = ""              '' 법제업무담당전화번호
    Public Property workAuthCd As String = "" '' 1 인경우 국무총리실 전용 양허부 선택가능
    Public Property Setting As String = ""
    Public Property EfThirdApparatus As String = ""
    Public Property EfThirdSpot As String = ""
    Public Property EfThirdName As String = ""
    Public Property AgendaFirstJob As String = ""
    Public Property AgendaFirstName As String = ""
    Public Property SetCommittee As String = ""
    Public Property LawTypeSelected As String = ""             '' 입법예고


    Public Property Custom_Committee As String = ""      '' 위원회
    Public Property EfFirstName As String = "" '' 2(협조/웹하드)

    Public Property EfSecondName As String = ""           '' 3(개인결재선)
    Public Property LawNoticeDate As String = ""           '' 입법예고

    Public Property LoginAuto As Boolean '' 자동로그인
    Public Property LoginUser As Boolean '' 로그인 여부 확인


    Public Property UserSEQ As String = ""              ''  사용자 DB 순번 ( PK 아님)

    Public Property MaintainIDBool As Boolean ''  사용자 로그인정보저장 사용함/안함
    Public Property MaintainID As String = ""              ''  사용자 로그인정보저장 ID
    Public Property LastNpticedYMD As String = ""
    Public Property PollBool As Boolean
    Public Property minCommandCount As Integer = 6
    Public Property maxCommandCount As Integer = 12
    Public Property partToAllRevRate As Integer = 67
    Public Property partToAllRevCount As Integer = 5
    Public Property planPageType As Integer = 0

    Public Property assPubDate As String = ""  '' 배정 - 공포일
    Public Property assProposer As String = ""  '' 배정 - 제안자

    Public Property window_isMaximize As Boolean = True  ' 창최대화여부
    Public Property window_size_width As Integer = 1280  ' 창너비
    Public Property window_size_height As Integer = 800  ' 창높이
    Public Property window_location_x As Integer = 0  ' 창 시작위치 x
    Public Property window_location_y As Integer = 0  ' 창 시작위치 y
    Public Property hwp_save_type As Integer = 0  ''한글 저장타입
    ''0: 자동생성   
    ''1: 사용자가 수동작업해서 저장

    Public Property non_popw_yn As Boolean = False  ''비공포 자동라벨링 제외
  
   
    ''' <summary>
    ''' UserInfoLoad
    ''' </summary>
    Public Sub UserInfoLoad()
        Try
            ' Each property has its own key in the "userinfo" section. A property that fails
            ' is logged and keeps its default, and the rest still load.
            For Each p As System.Reflection.PropertyInfo In Me.GetType().GetProperties
                Try
                    Dim g = UtilIni.GetValue(UtilIni.IniType.User, "userinfo", p.Name, "")
                    Dim ptp = p.PropertyType.FullName

                    Select Case ptp
                        ' In a single-line If, the colon keeps both statements in the Then
                        ' branch. So only a missing Boolean becomes an encoded "False", which
                        ' the decode below turns into a value ChangeType accepts.
                        Case "System.Boolean" : If g = "" Then g = False : g = UtilString.encodeBase(g.ToString)
                    End Select

                    ' Stored values are encoded, and this decode pairs with encodeBase in
                    ' UserInfoSave.
                    g = UtilString.decodeBase(g.ToString)
                    p.SetValue(Me, Convert.ChangeType(g, p.PropertyType), Nothing)

                Catch ex As System.Exception
                    UtilLog.DateLog(ex)
                End Try


            Next
            '' 한글 저장타입 변경
            '' 한글저장시 로컬/웹 설정
            '-----------------------------------------
            ' hwp_save_type => Integer
            ' LawComGlobal.g_hwp_save_type => Integer
            ' g_hwp_save_type (form 시작시perssetting첫번째 0)
            '-----------------------------------------
            LawComGlobal.g_hwp_save_type = hwp_save_type
        Catch ex As Exception
            ' An error outside the per-property handling deletes the user file, so the next
            ' load falls back to the defaults above.
            System.IO.File.Delete(UtilIni.GetIniPath(UtilIni.IniType.User))
            UtilLog.DateLog(ex)
        End Try
    End Sub

    Public Sub UserInfoSave()
        Dim v As String
        ' Deleting the file first means keys for removed or renamed properties do not survive
        ' a save.
        System.IO.File.Delete(UtilIni.GetIniPath(UtilIni.IniType.User))

        '' 한글 저장타입
        '' 한글저장시 로컬/웹 설정
        '-----------------------------------------
        ' hwp_save_type => Integer
        ' LawComGlobal.g_hwp_save_type => Integer
        ' g_hwp_save_type (form 시작시perssetting첫번째 0)
        '-----------------------------------------
        hwp_save_type = LawComGlobal.g_hwp_save_type

        ' hwp_save_type was refreshed from LawComGlobal just before this loop, so the global's
        ' value is the one that gets written.
        For Each p As System.Reflection.PropertyInfo In Me.GetType().GetProperties
            ' Nothing is saved as an encoded empty string, and Booleans are written as "True"
            ' or "False".
            If p.GetValue(Me, Nothing) Is Nothing Then
                v = ""
            Else
                v = p.GetValue(Me, Nothing).ToString
            End If
            v = UtilString.encodeBase(v)
            UtilIni.SetValue(UtilIni.IniType.User, "userinfo", p.Name, v)
        Next
    End Sub

    ''' <summary>얕은복사</summary>
    Public Function ShallowCopy() As LawUserInfoData
        Dim oData As LawUserInfoData
        ' All properties are String, Boolean or Integer, and strings are immutable, so
        ' changing the copy does not affect the original.
        oData = CType(Me.MemberwiseClone, LawUserInfoData)
        Return oData

    End Function

End Class
