' Draws a row of clickable header buttons in LPanel and reports selection changes, either as text
' tabs built from LawConfigWorkTab (Top) or as image tabs, one per LawViewType pane (Left).
' Setting LawTabHeaderType rebuilds every button through TabCreate and AddBtn and then selects the
' first one, so LawConfigWorkTab, the index properties and MainDataWorkType must be set before it.
' Each button carries its BtnData in btnMain.Tag; btn_Click reads it back, restyles all buttons
' through BtnSelectIndex and GetLeftImg, and raises OnLawTabPageChanged with the new and previous
' page. _PrevBtnData and _PrevBtnDataOLD track earlier selections so that OnLawTabPageExit can
' name the page to go back to.
Imports LawEditor.FrameWork.Com

Public Class uLawEditorTabHeader
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Top makes text tabs from LawConfigWorkTab; Left makes image tabs from LawViewType values.
    ''' </summary>
    Public Enum TabHeaderType
        Top
        Left
    End Enum


    ''' <summary>
    ''' One entry per header button; BtnType is the boxed Integer position in Top mode and a
    ''' LawViewType value in Left mode.
    ''' </summary>
    Public Class BtnData
        Public Index As Integer
        Public Btn As HeaderBtn
        Public BtnType As Object

        Public Sub New()
        End Sub
        Public Sub New(ByVal Index As Integer, ByVal Btn As HeaderBtn, ByVal BtnType As Object)
            Me.Index = Index
            Me.Btn = Btn
            Me.BtnType = CType(BtnType, Object)

        End Sub
    End Class

    ''' <summary>
    ''' One dictionary per Top tab; its Count sets how many Top buttons TabCreate makes, and each
    ''' dictionary is turned into the tab label.
    ''' </summary>
    Public LawConfigWorkTab As New List(Of Dictionary(Of LawWorkDetType, String))

    ''' <summary>
    ''' Positions that TabCreate and BtnSelectIndex treat specially in Top mode; they are only read
    ''' when buttons are built or clicked, so changes take effect on the next rebuild or click.
    ''' </summary>
    Public Property LawContentIndex As Integer
    Public Property ReviewToolIndex As Integer
    ''' <summary>
    ''' Set by TabCreate to the position of the trailing hidden 타법개정 button, which equals
    ''' LawConfigWorkTab.Count.
    ''' </summary>
    Public Property TabeobIndex As Integer
    Public Property NewJoMunIndex As Integer
    Public Property LawTabHeaderType As TabHeaderType
        Get
            Return _TypeTabHeader
        End Get
        Set(ByVal value As TabHeaderType)
            _TypeTabHeader = value
            _PrevBtnData = Nothing
            TabCreate()
            ' Simulates a click on the first button so a page is always selected after a rebuild;
            ' Top mode always has at least the trailing 타법개정 button.
            btn_Click(BtnList(0).Btn, Nothing)
        End Set
    End Property
    ''' <summary>
    ''' Selecting by Index goes through the same path as a mouse click; the value must match an
    ''' existing button's Index, which in Left mode is the list position, not the enum value.
    ''' </summary>
    Public Property SelectIndex() As Integer
        Get
            Return _SelectIndex
        End Get
        Set(ByVal value As Integer)
            If _SelectIndex = value Then Return
            _SelectIndex = value
            Dim bt As BtnData = BtnList.Find(Function(x) x.Index = value)
            btn_Click(bt.Btn, Nothing)

        End Set
    End Property

    ''' <summary>
    ''' Counts only visible buttons, so hidden review, new-article and 타법개정 tabs are not included
    ''' until they have been selected.
    ''' </summary>
    Public ReadOnly Property HeaderCount() As Integer
        Get
            Return BtnList.FindAll(Function(x) x.Btn.Visible = True).Count
        End Get
    End Property


    Private _TypeTabHeader As TabHeaderType
    Private _SelectIndex As Integer
    ''' <summary>
    ''' The button selected by the latest click, read by the next click as the previous page.
    ''' </summary>
    Private _PrevBtnData As BtnData
    ''' <summary>
    ''' The last selected button that differs from the current one; clicking the same button twice
    ''' leaves it unchanged.
    ''' </summary>
    Private _PrevBtnDataOLD As BtnData

    Public BtnList As New List(Of BtnData)
    ''' <summary>
    ''' Chooses the image set for the content tab and Left tabs and the selected colour in Top mode.
    ''' </summary>
    Public MainDataWorkType As LawMainDataWorkType = LawMainDataWorkType.법령안


    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Disposes and removes the old buttons before building, so repeated calls do not pile up
    ''' controls or handlers.
    ''' </summary>
    Private Sub TabCreate()

        For Each oldBtnData As BtnData In BtnList
            oldBtnData.Btn.Dispose()
        Next
        BtnList.Clear()
        LPanel.Controls.Clear()

        Select Case LawTabHeaderType
            Case TabHeaderType.Top

                For i As Integer = 0 To LawConfigWorkTab.Count - 1
                    ' If ReviewToolIndex and NewJoMunIndex are equal, the first Case wins; either
                    ' only has effect when it lies inside 0 to Count - 1.
                    Select Case i
                        Case ReviewToolIndex
                            AddBtn(i, i, btnText:="알법/개정문", Visible:=False, bBtnExit:=True)
                        Case NewJoMunIndex
                            AddBtn(i, i, btnText:="조문신설/개정문", Visible:=False, bBtnExit:=True)
                        Case Else
                            AddBtn(i, i, btnText:=LawTabTextCreate(LawConfigWorkTab(i)), bBtnExit:=False)
                    End Select


                Next
                ' With three config tabs the loop makes positions 0 to 2, so 타법개정 lands at 3 and
                ' TabeobIndex becomes 3.
                TabeobIndex = LawConfigWorkTab.Count
                AddBtn(LawConfigWorkTab.Count, LawConfigWorkTab.Count, "타법개정", Visible:=False, bBtnExit:=False)

            Case TabHeaderType.Left
                ' In Left mode, Index is the position in the enum value list and BtnType is the
                ' LawViewType value, so the two may differ.
                ' One button a value: the enum also holds other names for the same values, and the
                ' structuring view, the 부칙 file and the 항/호/목 view, which are no pane.
                Dim viewTypes As LawViewType() = [Enum].GetValues(GetType(LawViewType)).Cast(Of LawViewType)().Distinct().Where(Function(t) t <= LawViewType.FM).ToArray()
                For i As Integer = 0 To viewTypes.Length - 1
                    Dim typ As LawViewType = viewTypes(i)
                    AddBtn(i, typ, GetLawTypeData(typ, LawTypeDataUtil.TypeStringType.String, True))

                Next
        End Select
    End Sub

    ''' <summary>
    ''' Picks one of three looks: image tab for LawViewType values, wide-margin image tab for the
    ''' content position, or auto-sized text tab for the rest.
    ''' </summary>
    Private Sub AddBtn(ByVal Index As Integer, ByVal BtnType As Object, Optional ByVal btnText As String = "", Optional ByVal Visible As Boolean = True, Optional ByVal bBtnExit As Boolean = False)
        Dim btn As New HeaderBtn
        Dim btndata As New BtnData
        ' Compares type names to recognise Left-mode buttons, whose BtnType is a LawViewType
        ' rather than an Integer.
        If BtnType.GetType.ToString() = GetType(LawViewType).ToString() Then
            btn.Margin = New Padding(0)
            btn.btnMain.BackgroundImage = GetLeftImg(CType(BtnType, LawViewType), False)
            btn.btnMain.Text = ""
            btn.Size = btn.btnMain.BackgroundImage.Size
            btn.btnExitVisible = False
            btn.BorderStyle = Windows.Forms.BorderStyle.None
        ElseIf Index = LawContentIndex Then
            btn.Margin = New Padding(0, 0, 250, 0)
            Select Case MainDataWorkType
                Case LawMainDataWorkType.법령안
                    btn.btnMain.BackgroundImage = My.Resources.법령안
                    btn.btnMain.Text = ""
                Case LawMainDataWorkType.공포문
                    btn.btnMain.BackgroundImage = My.Resources.공포문
                    btn.btnMain.Text = ""

            End Select

            btn.Size = btn.btnMain.BackgroundImage.Size
            btn.btnExitVisible = False
            btn.BorderStyle = Windows.Forms.BorderStyle.None
        Else
            btn.Margin = New Padding(0, 4, 1, 0)
            btn.btnMain.Text = btnText
            btn.btnMain.AutoSize = True
            btn.btnMain.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
            btn.btnMain.AutoEllipsis = False
            btn.AutoSize = True
        End If
        ' Overrides the False set in the image branches, so the exit button appears only when
        ' bBtnExit is True.
        btn.btnExitVisible = bBtnExit
        btn.Visible = Visible
        ' The handlers find the BtnData through this Tag, expecting sender to be the HeaderBtn
        ' itself.
        btn.btnMain.Tag = btndata

        AddHandler btn.BtnClick, AddressOf btn_Click
        AddHandler btn.ExitClick, AddressOf btn_ExitClick
        LPanel.Controls.Add(btn)
        btndata.Index = Index
        btndata.Btn = btn
        btndata.BtnType = CType(BtnType, Object)
        BtnList.Add(btndata)
    End Sub

    ''' <summary>
    ''' Returns the active (_on) or plain image for a view type under the current work type, and
    ''' Nothing for any view type or work type not listed; in Top mode it ignores the view type.
    ''' </summary>
    Private Function GetLeftImg(ByVal LawViewType As LawViewType, ByVal BtnAct As Boolean) As Image
        Dim RtnImg As Image = Nothing
        Select Case LawTabHeaderType
            Case TabHeaderType.Top

                If BtnAct Then
                    RtnImg = My.Resources._3버튼_회색배경
                Else
                    RtnImg = My.Resources._3버튼_흰색배경
                End If

            Case TabHeaderType.Left
                Select Case MainDataWorkType
                    Case LawMainDataWorkType.법령안
                        Select Case LawViewType
                            Case LawViewType.본문
                                If BtnAct Then
                                    RtnImg = My.Resources.본문_on
                                Else
                                    RtnImg = My.Resources.본문
                                End If

                            Case LawViewType.부칙
                                If BtnAct Then
                                    RtnImg = My.Resources.부칙_on
                                Else
                                    RtnImg = My.Resources.부칙
                                End If

                            Case LawViewType.별표
                                If BtnAct Then
                                    RtnImg = My.Resources.별표_on
                                Else
                                    RtnImg = My.Resources.별표
                                End If

                            Case LawViewType.서식
                                If BtnAct Then
                                    RtnImg = My.Resources.서식_on
                                Else
                                    RtnImg = My.Resources.서식
                                End If
                        End Select
                    Case LawMainDataWorkType.공포문
                        Select Case LawViewType
                            Case LawViewType.본문
                                If BtnAct Then
                                    RtnImg = My.Resources.공포_본문_on
                                Else
                                    RtnImg = My.Resources.공포_본문
                                End If

                            Case LawViewType.부칙
                                If BtnAct Then
                                    RtnImg = My.Resources.공포_부칙_on
                                Else
                                    RtnImg = My.Resources.공포_부칙
                                End If

                            Case LawViewType.별표
                                If BtnAct Then
                                    RtnImg = My.Resources.공포_별표_on
                                Else
                                    RtnImg = My.Resources.공포_별표
                                End If

                            Case LawViewType.서식
                                If BtnAct Then
                                    RtnImg = My.Resources.공포_서식_on
                                Else
                                    RtnImg = My.Resources.공포_서식
                                End If
                        End Select

                End Select
        End Select


        Return RtnImg
    End Function


    ''' <summary>
    ''' Resets every button to its unselected look first, then styles only CurBtnData as selected.
    ''' </summary>
    Private Sub BtnSelectIndex(ByVal CurBtnData As BtnData)

        Select Case LawTabHeaderType
            Case TabHeaderType.Top

                For Each btndata As BtnData In BtnList
                    If btndata.Index = LawContentIndex Then
                        Select Case MainDataWorkType
                            Case LawMainDataWorkType.법령안
                                btndata.Btn.btnMain.BackgroundImage = My.Resources.법령안
                            Case LawMainDataWorkType.공포문
                                btndata.Btn.btnMain.BackgroundImage = My.Resources.공포문
                        End Select

                    Else
                        btndata.Btn.BackColor = Color.WhiteSmoke
                    End If

                    btndata.Btn.btnMain.ForeColor = Color.Black
                    btndata.Btn.btnExit.ForeColor = Color.Black
                Next


                ' The content tab switches to its _on image; other text tabs get a coloured
                ' background with white text.
                Select Case CurBtnData.Index
                    Case LawContentIndex
                        Select Case MainDataWorkType
                            Case LawMainDataWorkType.법령안
                                CurBtnData.Btn.btnMain.BackgroundImage = My.Resources.법령안_on
                            Case LawMainDataWorkType.공포문
                                CurBtnData.Btn.btnMain.BackgroundImage = My.Resources.공포문_on
                        End Select
                    ' Review and new-article tabs are shown as soon as they are selected.
                    Case ReviewToolIndex, NewJoMunIndex
                        CurBtnData.Btn.Visible = True
                    Case Else
                        CurBtnData.Btn.BackColor = Color.RoyalBlue

                        ' 법령안 keeps RoyalBlue, 공포문 uses a fixed custom colour, and any other work
                        ' type stays on the RoyalBlue set just above.
                        Select Case MainDataWorkType
                            Case LawMainDataWorkType.법령안
                                CurBtnData.Btn.BackColor = Color.RoyalBlue
                            Case LawMainDataWorkType.공포문
                                CurBtnData.Btn.BackColor = Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(64, Byte), Integer))

                        End Select


                        CurBtnData.Btn.btnMain.ForeColor = Color.White
                        CurBtnData.Btn.btnExit.ForeColor = Color.White
                End Select
            ' Left buttons change only their images, each chosen by its own LawViewType.
            Case TabHeaderType.Left
                For Each btndata As BtnData In BtnList

                    btndata.Btn.btnMain.BackgroundImage = GetLeftImg(CType(btndata.BtnType, LawViewType), False)
                Next

                CurBtnData.Btn.btnMain.BackgroundImage = GetLeftImg(CType(CurBtnData.BtnType, LawViewType), True)

        End Select

    End Sub

    ''' <summary>
    ''' Does not change the selection; it passes the closed page and _PrevBtnDataOLD so subscribers
    ''' can switch back. Example: select A, then B, then press B's exit: the event carries Page B
    ''' and PrevPage A.
    ''' </summary>
    Public Sub btn_ExitClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim curbtndata As BtnData = CType(CType(sender, HeaderBtn).btnMain.Tag, BtnData)
        Dim ev As New TabPageChangedEventArgs(curbtndata, _PrevBtnDataOLD)
        RaiseEvent OnLawTabPageExit(Me, ev)
    End Sub


    ''' <summary>
    ''' Shared by mouse clicks, SelectIndex and the LawTabHeaderType setter.
    ''' </summary>
    Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs)
        LPanel.SuspendLayout()
        Dim curbtndata As BtnData = CType(CType(sender, HeaderBtn).btnMain.Tag, BtnData)
        ' Built before _PrevBtnData is updated, so PrevPage is the earlier selection, Nothing on
        ' the first click after a rebuild, and equal to Page when the same button is clicked
        ' again.
        Dim ev As New TabPageChangedEventArgs(curbtndata, _PrevBtnData)

        ' Writes the field directly; going through SelectIndex would call back into this method.
        _SelectIndex = curbtndata.Index

        BtnSelectIndex(curbtndata)
        LPanel.ResumeLayout(True)
        LPanel.Refresh()
        ' Raised after restyling, so handlers already see the new tab highlighted.
        RaiseEvent OnLawTabPageChanged(Me, ev)
        ' Trace A, B, B: after A, OLD is Nothing; after B, OLD becomes A; the second B leaves OLD
        ' as A.
        If _PrevBtnData IsNot Nothing AndAlso _PrevBtnData.Equals(curbtndata) = False Then _PrevBtnDataOLD = _PrevBtnData
        _PrevBtnData = curbtndata

    End Sub

    ''' <summary>
    ''' PrevPage can be Nothing when no earlier selection is known.
    ''' </summary>
    Public Class TabPageChangedEventArgs
        Inherits System.EventArgs

        Public Page As BtnData
        Public PrevPage As BtnData

        Public Sub New(ByVal Page As BtnData, ByVal PrevPage As BtnData)
            Me.Page = Page
            Me.PrevPage = PrevPage
        End Sub
    End Class

    Public Delegate Sub TabPageChangedEventHandler(ByVal sender As Object, ByVal e As TabPageChangedEventArgs)

    Public Event OnLawTabPageExit As TabPageChangedEventHandler
    Public Event OnLawTabPageChanged As TabPageChangedEventHandler

End Class
