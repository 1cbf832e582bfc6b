' A Windows Forms user control that shows one document row taken from an IGwanbo object: its
' ANC_NO, a plan name, an organization name, a date picker and a saved check box. The constructor
' fills the labels from the object, and RefreshControl re-reads the fields after the object
' changes. Button1 raises Remove with the Tag, and clicking the organization label raises
' ChangeOrgName so the host can act on the name. SetTitle shows or hides an extra title panel by
' resizing the control.
Imports System.Windows.Forms
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com

Public Class uPG
    ''' <summary>
    ''' 항목이 삭제될때 이벤트
    ''' </summary>
    ''' <remarks></remarks>
    Public Event Remove As DelegateRemoveItems

    ''' <summary>
    ''' 변경할 이벤트 선언
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ChangeOrgName As DelegateOrgName

    ''' <summary>
    ''' 부모폼 접근을위해서 선언. visible 처리를위해 사용.
    ''' </summary>
    ''' <remarks></remarks>
    Public parentFrom As Form = Nothing

    ''' <summary>
    ''' 사용자컨트롤에 넘어온 서류에 관한 데이터
    ''' </summary>
    ''' <remarks></remarks>
    Private objGwanbo As IGwanbo

    ''' <summary>
    ''' 사용자 컨트롤 기본 높이
    ''' </summary>
    ''' <remarks></remarks>
    Private DefaultHeight As Integer = 31

    Public Property Key As String

    Public Sub New(ByVal obj As IGwanbo)
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        Me.lblAncNo.BorderStyle = BorderStyle.Fixed3D
        Me.lblAncNo.BackColor = Color.White
        Me.lblAncNo.FlatStyle = FlatStyle.Popup

        Me.lblAncNo.Text = ""

        Me.lblPlanNm.BorderStyle = BorderStyle.Fixed3D
        Me.lblPlanNm.BackColor = Color.White
        Me.lblPlanNm.FlatStyle = FlatStyle.System

        Me.lblPlanNm.Text = ""

        Me.lblOrgNm.BorderStyle = BorderStyle.Fixed3D
        Me.lblOrgNm.BackColor = Color.White
        Me.lblOrgNm.FlatStyle = FlatStyle.System

        Me.lblOrgNm.Text = ""

        Me.Panel1.BorderStyle = BorderStyle.None
        Me.Panel1.BackColor = Color.White
        ' The starting height matches DefaultHeight, and plnTitle is collapsed to 0 so the layout
        ' agrees with SetTitle being False.
        Me.Height = 31

        Me.plnTitle.BorderStyle = BorderStyle.None
        Me.plnTitle.BackColor = Color.White
        Me.plnTitle.Height = 0


        ' cboDeptList is created by its field initializer, which runs before this constructor
        ' body, so the handler is attached to an existing ComboBox.
        AddHandler cboDeptList.KeyUp, AddressOf cboDeptSelectChanged

        Try
            If Not (IsNothing(obj)) Then
                objGwanbo = obj

                With obj

                    ' Stamps ANC_YD with today's year, month and day, with no zero padding and a
                    ' period after each part.
                    .ANC_YD = Now.Year.ToString & "." & Now.Month.ToString & "." & Now.Day.ToString & "."

                    Me.lblAncNo.Text = .ANC_NO

                    ' A blue organization name marks an object whose name was replaced; black
                    ' marks the plain name.
                    If (objGwanbo.Replaced_Org_Nm) = True Then
                        Me.lblOrgNm.ForeColor = System.Drawing.Color.Blue
                    Else
                        Me.lblOrgNm.ForeColor = System.Drawing.Color.Black
                    End If

                    Me.lblOrgNm.Text = .CPT_OFI_ORG_NM
                    ' The plan name uses a non-blank LS_Nm first; otherwise it uses the text after
                    ' the last backslash of the path, so "dir\name.txt" gives "name.txt". If
                    ' neither is set, the label keeps the empty text set above.
                    If (Not (IsNothing(.LS_Nm))) AndAlso (.LS_Nm.Trim.Length > 0) Then
                        Me.lblPlanNm.Text = .LS_Nm.Trim
                    ElseIf (Not (IsNothing(.LocatedLoadLawFilePath))) AndAlso (.LocatedLoadLawFilePath.Trim.Length > 0) Then
                        'LS_Nm 값이 null 일경우, 파일명에서 추출하여 설정함.

                        Me.lblPlanNm.Text = .LocatedLoadLawFilePath.Substring(.LocatedLoadLawFilePath.LastIndexOf("\") + 1).Trim
                    End If

                    ' Tag holds ANC_NO, which Button1_Click later sends with Remove.
                    Me.Tag = .ANC_NO
                End With


            End If

        Catch ex As Exception
            Throw ex
        End Try

        ' This runs after the If block, so obj must not be Nothing here, since blnSaved is read
        ' from objGwanbo.
        Me.chkAncNo.Checked = objGwanbo.blnSaved
    End Sub
    Private cboDeptList As New ComboBox()
    Private Sub cboDeptSelectChanged()
        Console.WriteLine(cboDeptList.SelectedText)
    End Sub

    Private Sub dtpAncYd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpAncYd.ValueChanged
        ' Writes the picker value back to the object, so any change made through SetAncYd or
        ' RefreshControl also reaches ANC_YD through this handler.
        objGwanbo.ANC_YD = dtpAncYd.Value
    End Sub
    ''' <summary>
    ''' 서류의 Object 를 가져온다.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetObjectInfo() As IGwanbo
        Get
            Return objGwanbo
        End Get
    End Property

    Private _SetTitle As Boolean = False

    ''' <summary>
    ''' 서류 타이틀 표시
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SetTitle() As Boolean
        Get
            Return _SetTitle
        End Get
        Set(ByVal value As Boolean)
            ' Going from False to True gives a height of 62 with a 31-high title panel. Going from
            ' True to False gives 31 and collapses the panel. Setting the same value again keeps
            ' the height at DefaultHeight plus the current panel height.
            If value = False AndAlso _SetTitle = True Then
                Me.Height = DefaultHeight
                Me.plnTitle.Height = 0
            ElseIf value = True AndAlso _SetTitle = False Then
                Me.Height = DefaultHeight * 2
                Me.plnTitle.Height = 31
            Else
                Me.Height = DefaultHeight + Me.plnTitle.Height
            End If
            _SetTitle = value
        End Set
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The host receives the ANC_NO text from the Tag along with this control, so it can find
        ' the matching item.
        RaiseEvent Remove(Me.Tag.ToString, Me)

    End Sub

    ''' <summary>
    ''' 서류 데이터 변경시 해당 컨트롤에 바인딩
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshControl()
        If Not (IsNothing(objGwanbo)) Then
            chkAncNo.Checked = objGwanbo.blnSaved
            Me.lblAncNo.Text = objGwanbo.ANC_NO.Trim

            ' Like the constructor, this falls back to the file name. ANC_NO and
            ' CPT_OFI_ORG_NM must not be Nothing, since each is trimmed.
            If (Not (IsNothing(objGwanbo.LS_Nm))) AndAlso (objGwanbo.LS_Nm.Trim.Length > 0) Then
                Me.lblPlanNm.Text = objGwanbo.LS_Nm.Trim
            ElseIf (Not (IsNothing(objGwanbo.LocatedLoadLawFilePath))) AndAlso (objGwanbo.LocatedLoadLawFilePath.Trim.Length > 0) Then
                Me.lblPlanNm.Text = objGwanbo.LocatedLoadLawFilePath.Substring(objGwanbo.LocatedLoadLawFilePath.LastIndexOf("\") + 1).Trim
            Else
                ' Unlike the constructor, this clears the label when no name can be found, so a
                ' stale name does not remain.
                Me.lblPlanNm.Text = ""
            End If

            ' Setting the picker triggers dtpAncYd_ValueChanged whenever the value differs, which
            ' stores it back into ANC_YD.
            Me.dtpAncYd.Value = objGwanbo.ANC_YD
            If (objGwanbo.Replaced_Org_Nm) = True Then
                Me.lblOrgNm.ForeColor = System.Drawing.Color.Blue
            Else
                Me.lblOrgNm.ForeColor = System.Drawing.Color.Black
            End If
            Me.lblOrgNm.Text = objGwanbo.CPT_OFI_ORG_NM.Trim
        End If
    End Sub

    ''' <summary>
    ''' 기본 공포일자를 변경한다.
    ''' </summary>
    ''' <param name="curDate">변경일자</param>
    ''' <remarks>전체 변경시에 사용</remarks>
    Public Sub SetAncYd(ByVal curDate As Date)
        ' Used when the date is changed for all rows at once. The ValueChanged handler then copies
        ' the new date into this row's object.
        With dtpAncYd
            .Value = curDate
        End With
    End Sub

    Private Sub lblOrgNm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOrgNm.Click
        Try
            ' Exceptions from ChangeOrgName handlers are shown to the user and do not leave the
            ' click handler.
            RaiseEvent ChangeOrgName(Me.lblOrgNm.Text, Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CountNo receives the Tag text, which is the ANC_NO set in the constructor.
    ''' </summary>
    Public Delegate Sub DelegateRemoveItems(ByVal CountNo As String, ByVal obj As uPG)
    Public Delegate Sub DelegateOrgName(ByVal strCurrentOrgName As String, ByRef obj As uPG)
End Class
