' A titled user control whose inner panel holds child controls at design time. The title is read
' and written through LblTitle, and ContainerPanel exposes Panel1 as the place for children. When
' the designer lays out the control, it adds one fill-docked FixedPanel through the designer host
' unless one is already there.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes

<System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
 Public Class uLawGroupControl
    Inherits System.Windows.Forms.UserControl


#Region " 속성 "
    Public Property sText() As String
        Get
            Return LblTitle.Text
        End Get
        Set(ByVal Value As String)
            LblTitle.Text = Value
        End Set
    End Property

#End Region

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        Me.AddFixedPanel()
    End Sub

    ''' <summary>
    ''' Content serialization makes the designer save the controls placed inside the panel.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property ContainerPanel() As System.Windows.Forms.Panel
        Get
            Return Me.Panel1
        End Get
    End Property

    Private Sub AddFixedPanel()
        ' Runs only in design mode; creating the panel through the host registers it as a designer
        ' component.
        If Me.DesignMode AndAlso Not Me.HasFixedPanel() Then
            Dim host As System.ComponentModel.Design.IDesignerHost _
                = DirectCast(Me.GetService(GetType(System.ComponentModel.Design.IDesignerHost)),  _
                System.ComponentModel.Design.IDesignerHost)
            Dim panel As FixedPanel = _
            DirectCast(host.CreateComponent(GetType(FixedPanel)), FixedPanel)

            panel.Dock = DockStyle.Fill
            Me.ContainerPanel.Controls.Add(panel)
        End If
    End Sub

    Private Function HasFixedPanel() As Boolean
        For Each ctl As System.Windows.Forms.Control In Me.ContainerPanel.Controls
            If TypeOf ctl Is FixedPanel Then Return True
        Next
        Return False
    End Function

End Class
