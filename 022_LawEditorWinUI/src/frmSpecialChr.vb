' Shows a popup of buttons that insert special characters, and the constructor used decides the
' target. The parameterless constructor builds one numbered button per entry of
' INDEX_GIHO_LIST_HANG plus bracket and middle-dot buttons. A click there inserts text into the
' selected HWP control of the owning frmMain, with numbered labels mapped back to list entries.
' The TextEdit constructor builds only three buttons, and a click splices the button text into
' that editor at its caret. The popup closes after any click and whenever it loses activation.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors

Public Class frmSpecialChr

    ''' <summary>
    ''' Nothing means clicks go to the main form's editor; a TextEdit means clicks edit that text
    ''' box.
    ''' </summary>
    Private strCaller As DevExpress.XtraEditors.TextEdit

    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        LawFormInit(Me.Controls)

        strCaller = Nothing

        SpecialChr_Create()

    End Sub

    Public Sub New(Caller As TextEdit)

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        LawFormInit(Me.Controls)

        strCaller = Caller

        pnMain.Controls.Clear()

        Btn_Create("「", False)
        Btn_Create("」", False)
        Btn_Create("ㆍ", False)

    End Sub

    Private Sub SpecialChr_Create()

        pnMain.Controls.Clear()

        Dim i As Integer
        ' Buttons are labelled 1 to N so Button_Click can turn the label back into an index; label
        ' "3" selects element 2.
        For i = 0 To PatternDefined.INDEX_GIHO_LIST_HANG.Length - 1
            Btn_Create(CStr(i + 1), True)
        Next

        Btn_Create("「", False)
        Btn_Create("」", False)
        Btn_Create("「」", False)
        Btn_Create("ㆍ", False)

    End Sub

    ''' <summary>
    ''' Circle buttons are 30x26 with the circle background and an 8pt font; others are 50x26 at
    ''' 10pt. Every button gets the same name.
    ''' </summary>
    Private Sub Btn_Create(ByVal sChr As String, ByVal isCircleChar As Boolean)
        Dim btnNew As New Button

        btnNew.Name = "btnChr"
        btnNew.Text = sChr
        If isCircleChar = True Then
            btnNew.Size = New System.Drawing.Size(30, 26)
            btnNew.BackgroundImage = My.Resources.bg_circle_char
            btnNew.BackgroundImageLayout = ImageLayout.Center
            btnNew.TextAlign = ContentAlignment.MiddleCenter
            btnNew.Font = New Font("굴림", 8)
        Else
            btnNew.Size = New System.Drawing.Size(50, 26)
            btnNew.Font = New Font("굴림", 10)
        End If

        AddHandler btnNew.Click, AddressOf Button_Click

        pnMain.Controls.Add(btnNew)
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim btnChr As Button = CType(sender, Button)
        Dim idx As Integer
        If strCaller Is Nothing Then
            ' Owner must be a frmMain, otherwise the cast or the editor lookup fails.
            Dim targetForm As frmMain = CType(Me.Owner, frmMain)
            Dim curChr As String = btnChr.Text
            idx = Com.UtilString.parseInt(curChr)
            ' A positive parsed label replaces the text with list entry idx-1, e.g. "1" gives
            ' element 0.
            If idx > 0 Then curChr = PatternDefined.INDEX_GIHO_LIST_HANG(idx - 1)
            targetForm.workspaceEditorTab.GetSelectedHwpControl.UtilHwp.InsertText(curChr)
        Else
            Dim curChr As String = strCaller.Text
            idx = Com.UtilString.parseInt(curChr)
            If idx > 0 AndAlso idx <= PatternDefined.INDEX_GIHO_LIST_HANG.Length Then curChr = PatternDefined.INDEX_GIHO_LIST_HANG(idx - 1)
            ' Inserts at the caret: text "abcd" with SelectionStart 2 and button "「" gives
            ' "ab「cd"; a caret at the end simply appends.
            If strCaller.SelectionStart < strCaller.Text.Length Then
                curChr = strCaller.Text.Substring(0, strCaller.SelectionStart)
                curChr = curChr & btnChr.Text
                curChr = curChr & strCaller.Text.Substring(strCaller.SelectionStart)
            Else
                curChr = strCaller.Text & btnChr.Text
            End If
            strCaller.Text = curChr
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' Losing focus dismisses the popup without inserting anything.
    ''' </summary>
    Private Sub frmSpecialChr_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        '폼 종료
        Me.Close()
    End Sub
End Class
