Imports LawEditor.FrameWork.Com

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LEHwpEdit
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        LEHwpEditGlobal.LeHwpEditList.Remove(Me)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Try
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LEHwpEdit))
            Me.AxHwpCtrl1 = New AxHWPCONTROLLib.AxHwpCtrl()
            CType(Me.AxHwpCtrl1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'AxHwpCtrl1
            '
            Me.AxHwpCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.AxHwpCtrl1.Enabled = True
            Me.AxHwpCtrl1.Location = New System.Drawing.Point(0, 0)
            Me.AxHwpCtrl1.Name = "AxHwpCtrl1"
            Me.AxHwpCtrl1.OcxState = CType(resources.GetObject("AxHwpCtrl1.OcxState"), System.Windows.Forms.AxHost.State)
            Me.AxHwpCtrl1.Size = New System.Drawing.Size(689, 397)
            Me.AxHwpCtrl1.TabIndex = 4
            '
            'LEHwpEdit
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.AxHwpCtrl1)
            Me.Name = "LEHwpEdit"
            Me.Size = New System.Drawing.Size(689, 397)
            Try
                CType(Me.AxHwpCtrl1, System.ComponentModel.ISupportInitialize).EndInit()
            Catch ex As System.Threading.ThreadInterruptedException
            Catch tae As System.Threading.ThreadAbortException
            Catch ex As Exception
                UtilLog.DateLog(ex)
            End Try
            Me.ResumeLayout(False)
        Catch ex As System.Threading.ThreadInterruptedException
        Catch tae As System.Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try
    End Sub
    Public WithEvents AxHwpCtrl1 As AxHWPCONTROLLib.AxHwpCtrl
End Class
