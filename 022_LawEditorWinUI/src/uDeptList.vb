' Shows a gazette record's announcement number, date, responsible office and law name, and lays
' out one clickable tile per entry in the main form's central organization list. The constructor
' asks the main form to refresh that list, then builds the tiles from it. A tile selection is
' confirmed in a message box and re-raised as SelectedOrgItem. Tile key-ups are relayed as
' KeyupItem, and the cancel label raises KeyupItem with Escape.
Imports LawEditor.FrameWork.Com

Public Class uDeptList
    ''' <summary>
    ''' Holds only the most recently created tile; each loop pass overwrites it after wiring that
    ''' tile's handlers.
    ''' </summary>
    Private objOrgItem As uDeptItem
    Private objGwanbo As LawEditor.FrameWork.Com.IGwanbo
    Private frmMain As frmMain

    Public Event SelectedOrgItem As DelegateOrgName '선택되어진 소관부처
    Delegate Sub DelegateOrgName(ByVal strCurrentOrgName As String)

    Public Event KeyupItem As DelegateItemKeyUp
    Delegate Sub DelegateItemKeyUp(ByVal Key As Integer)

    Const CategoryName = "LawEditor3"
    Const CategoryData = "LawEditor3Data"


    Sub New(ByVal oGwanbo As LawEditor.FrameWork.Com.IGwanbo, ByVal frmMain As frmMain)
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        objGwanbo = oGwanbo
        Me.frmMain = frmMain

        ' The refresh runs before ListOrgNames reads gv_centralOrgList, so the tiles come from the
        ' refreshed list.
        frmMain.updateCentralOrgList("", LawTopType.OGWANBO)

        ListOrgNames(frmMain.gv_centralOrgList)

    End Sub

    Private m_BackColor As System.Drawing.Color
    ''' <summary>
    ''' The Category attribute groups this property under LawEditor3 in the designer's property
    ''' grid.
    ''' </summary>
    <System.ComponentModel.Category(CategoryName), _
     System.ComponentModel.Description("문서 배경 컬러")> _
    Public Property ColorBackGround() As System.Drawing.Color
        Get
            Return Me.m_BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.m_BackColor = Value
        End Set
    End Property

    Private Sub ListOrgNames(ByVal lstOrg As Dictionary(Of String, String))
        Dim strCurrentOrgName As String

        Try


            Dim intRow As Integer = 1
            Dim intColumn As Integer = 1
            Dim intRowCnt As Integer = 1
            Dim intColCnt As Integer = 1


            With objGwanbo
                Me.txtAncNo.Text = .ANC_NO
                ' The announcement date shows as year.month.day with a trailing period.
                Me.txtAncDate.Text = String.Format("{0:yyyy}.{0:MM}.{0:dd}.", .ANC_YD)
                Me.txtOrgNm.Text = .CPT_OFI_ORG_NM
                Me.txtLawName.Text = .LS_Nm
            End With


            ' Clearing first makes Controls.Count start at zero, since each tile's grid position
            ' is taken from that count before the tile is added.
            Me.plnOrgList.Controls.Clear()

            '소관부처 List가 있을경우 Control 생성
            If lstOrg.Count > 0 Then

                For Each strCurrentOrgName In lstOrg.Keys

                    objOrgItem = New uDeptItem
                    With objOrgItem
                        AddHandler .SelectedList, AddressOf SelectedOrgItems
                        AddHandler .UDeptItemKeyUp, AddressOf uDeptItem_KeyUp
                        .Size = New Size(200, 35)

                        ' Columns use a 230-pixel stride, so a 940-pixel panel gives Int(4.08) =
                        ' 4. The fifth tile sees Count 4, which puts it at row 1, column 0, with
                        ' Left 10 and Top 1 * 39 + 10 = 49.
                        intColumn = Int(Me.plnOrgList.Width / (.Width + 30))
                        intRowCnt = Int(Me.plnOrgList.Controls.Count / intColumn)
                        intColCnt = Int(Me.plnOrgList.Controls.Count Mod intColumn)

                        .ColorBackGround = Color.AliceBlue
                        .Left = (intColCnt * (.Width + 40) + 10)
                        .Top = (intRowCnt * (.Height + 4) + 10)

                        .FontSize = 9
                        .FontSizeSubCode = 8
                        .TextShadowColor = System.Drawing.Color.WhiteSmoke

                        .PositionMin = 0
                        .PositionMax = 0

                        ' The dictionary key becomes the sub-code line and its value becomes the
                        ' visible name.
                        .TextSubCode = strCurrentOrgName
                        .Text = lstOrg.Item(strCurrentOrgName).ToString
                        .ColorText = Color.Gray

                        ' The tile is preselected only when its visible name, trimmed, equals the
                        ' record's trimmed office name.
                        If objGwanbo.CPT_OFI_ORG_NM.Trim.Equals(.Text.Trim()) Then
                            .Selected = True
                        End If

                    End With

                    Me.plnOrgList.Controls.Add(objOrgItem)

                Next

                ' This uses the last tile's row index plus one. For example, 9 tiles in 4 columns
                ' ends on row 2, so the height is 3 * 45 + 30 = 165.
                Me.plnOrgList.Height = (intRowCnt + 1) * 45 + 30

            End If
        Catch ex As Exception
            ' Any failure while filling the fields or building tiles is shown to the user instead
            ' of propagating, and the panel may be left partly built.
            MessageBox.Show(ex.Message, "소관부처", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub SelectedOrgItems(ByVal strOrgNm As String)
        ' A null or whitespace-only name is ignored, with no message and no event.
        If Not IsNothing(strOrgNm) AndAlso strOrgNm.Trim.Length > 0 Then
            MessageBox.Show(String.Format("선택된 소관부처는 {0}입니다.", strOrgNm), "소관부처", MessageBoxButtons.OK)

            '선택된 소관부처명 리턴
            RaiseEvent SelectedOrgItem(strOrgNm)
        End If
    End Sub

    Private Sub uDeptItem_KeyUp(ByVal Key As Integer)
        RaiseEvent KeyupItem(Key)
    End Sub

    Private Sub lblCanCel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCanCel.Click
        ' Clicking cancel is reported as an Escape key-up, so the host handles it the same way as
        ' Escape pressed on a tile.
        RaiseEvent KeyupItem(Keys.Escape)
    End Sub
End Class
