' Drafts a new enactment from the law kind picked in the combo and the name typed. The draft is
' built inside a fresh LawViewMainList workspace: its metadata is set, its info XML is created,
' and a body is written in a temporary editor and added as the main law. That body is then parsed
' and given the basic supplementary provisions. The finished workspace is handed to the parent
' frmMakingTypeSelect, which closes with OK.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.LawTypeDataUtil
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Analyzer

''' <summary>
''' A new enactment (제정): the kind and name of the new law give a draft whose body starts with the
''' name and its first article, and whose supplementary provisions are the basic ones.
''' </summary>
Public Class uCreateNewEdit
    Inherits DevExpress.XtraEditors.XtraUserControl

    Private ReadOnly cmbLawType As New ComboBox()
    Private ReadOnly txtLawName As New TextBox()

    ''' <summary>
    ''' Pairs a LawType value with its display name, and ToString gives the text the combo shows.
    ''' </summary>
    Private Class TypeItem
        Public ReadOnly Value As Object
        Public ReadOnly Name As String
        Public Sub New(ByVal value As Object)
            Me.Value = value
            ' The name is looked up once, when the item is built.
            Me.Name = UtilLawTypeNameCode.GetLawTypeData(value, TypeStringType.명칭, True)
        End Sub
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Sub New()
        cmbLawType.DropDownStyle = ComboBoxStyle.DropDownList
        ' The kinds appear in this fixed order, so index 0 (MainLaw) is the default.
        For Each value As LawType In New LawType() {LawType.MainLaw, LawType.President, LawType.OrderMinister, LawType.OrderDepartment,
                                                    LawType.GuideLine, LawType.People, LawType.Constitution, LawType.Etc}
            cmbLawType.Items.Add(New TypeItem(value))
        Next
        cmbLawType.SelectedIndex = 0

        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, "법령 종류", cmbLawType)
        AddRow(table, "법령명", txtLawName)
        ' AddRow returns the control it was given, so the button can be set up after it is placed.
        Dim btnWrite As Button = AddRow(table, Nothing, New Button())
        btnWrite.Text = "법령안 작성"
        btnWrite.Dock = DockStyle.Right
        btnWrite.AutoSize = True
        AddHandler btnWrite.Click, AddressOf btnWrite_Click
    End Sub

    Private Sub btnWrite_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lawName As String = txtLawName.Text.Trim
        ' The name is trimmed first, so a name of only spaces is rejected and nothing is built.
        If lawName = "" Then
            MessageHelper.openMessageBox("법령명을 입력해야 합니다.")
            Return
        End If
        Try
            Dim workspaceDataList As New LawViewMainList
            Dim lawData As LawViewMainLawData = workspaceDataList.LawViewMainLawDataList
            ' A new law has no ID, dates, number or ministry yet, so these are set to empty
            ' strings.
            lawData.LawLSID = String.Empty
            lawData.LawType = CType(CType(cmbLawType.SelectedItem, TypeItem).Value, LawType)
            ' Its 법령구분 is its kind's, as PC에서 불러오기 gives it.
            lawData.LawTopType = UtilContents.getLawTopType(lawData.LawType)
            lawData.LawRevType = LawRevType.제정
            lawData.LawName = lawName
            lawData.LawANCDate = String.Empty
            lawData.LawEFDate = String.Empty
            lawData.LawANCNO = String.Empty
            lawData.LawCPTOFINM = String.Empty
            ' The info XML is made from lawData, so it must come after all the fields above are
            ' set.
            lawData.LawinfoXmlString = LawUtilComWork.LawNewFileXmlCreate(lawData)

            Dim bodyHwpData As String
            ' A temporary editor turns plain text into the editor's data format, and the Using
            ' block disposes of it once GetData has run.
            Using body As New LEHwpEdit
                ' For example, the name "가법" gives "가법", an empty line, then "제1조(목적) ".
                body.UtilHwp.InsertText(lawName & vbCrLf & vbCrLf & "제1조(목적) ")
                bodyHwpData = body.UtilHwp.GetData(False)
            End Using
            ' The body is added and parsed as uLoadPcEdit adds a law loaded from the PC.
            lawData.LawViewLawSubUtil(LawViewType.MainLaw, Nothing).LawDataAdd(lawName, "본문1", True, bodyHwpData, "", "", LawViewDataFileStateType.HWP, LawViewDataFileType.HWP, LawRevPartType.MainParts, "")
            ' The analyzer is created for the LINE work kind, and its document parser reads the
            ' same body data into the analysis objects.
            Dim analyzer As ProcessBase = ProcessFactory.AnalyzerUtilCreate(LawAnalyzerType.DocumentForms, workspaceDataList, lawData, LawViewType.MainLaw, LawWorkDetType.LINE)
            analyzer.AzData.HwpRevHwpData = bodyHwpData
            analyzer.AzData.revCoreData.getDocumentParser(LawWorkDetType.LINE, LawViewType.MainLaw, True).toObject(bodyHwpData)
            ' The basic supplementary provisions are added only after the body is in place.
            LawUtilCom.BasicADContent(workspaceDataList)
            lawData.LawContentPlanType = LawContentPlanType.None

            ' The parent must be a frmMakingTypeSelect. Any other parent makes the cast fail, and
            ' the general Catch below then shows ERR0001.
            workspaceDataList.LawMainDataType = CType(ParentForm, frmMakingTypeSelect).MainDataWorkType
            CType(ParentForm, frmMakingTypeSelect).workspaceDataList = workspaceDataList
            ' Setting DialogResult on the modal parent closes it, and its caller then reads
            ' workspaceDataList.
            ParentForm.DialogResult = DialogResult.OK
        Catch ex As ExceptionLaw
            ' ExceptionLaw carries a message meant for the user, so it is shown as it is; any
            ' other exception is shown as the general error.
            MessageHelper.openMessageBox(ex.Message)
        Catch ex As Exception
            MessageHelper.openMessageBox(LawEditor.FrameWork.Resource.RError.ERR0001, ex)
        End Try
    End Sub

End Class
