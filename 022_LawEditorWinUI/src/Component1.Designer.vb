Partial Friend Class Component1
    Inherits System.ComponentModel.Component

    'Component은 component 디자이너 지원에 필요합니다.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows.Forms 클래스 작성 디자이너에 필요합니다.
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'Windows.Forms 클래스 작성 디자이너에 필요합니다.
        InitializeComponent()

    End Sub

    'Component은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows.Forms 클래스 작성 디자이너에 필요합니다.
    'Windows.Forms 클래스 작성 디자이너를 사용하여 수정할 수 있습니다.
    'Windows.Forms 클래스 작성 디자이너를 사용하여 수정하십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

End Class
