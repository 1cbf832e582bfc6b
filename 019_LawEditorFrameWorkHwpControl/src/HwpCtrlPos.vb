''' <summary>
''' Serializable holder for a position in the Hwp control (list, page, line, paragraph and position
''' values) together with a control code and image size and image data strings.
''' </summary>
<Serializable()> _
Public Class HwpCtrlPos
    Public Property List() As Integer
    Public Property Page() As Integer
    Public Property Line() As Integer
    Public Property Para() As Integer
    Public Property Pos() As Integer
    Public Property m_key_indi_pos() As Integer
    Public Property ctrlCode() As Object

    Public Property image_size() As String ' 파일 사이즈 정보 7X7cm 또는 100X100

    Public Property image_data() As String
End Class
