''' <summary>
''' Lays out the windows written without a designer: rows of a caption and its control, and a bar of
''' buttons at the bottom.
''' </summary>
Friend Module PlainFormLayout

    ''' <summary>Names and sizes a window; a fixed dialog opens over its owner and cannot be resized.</summary>
    Sub SetUpWindow(ByVal form As Form, ByVal name As String, ByVal text As String, ByVal width As Integer, ByVal height As Integer, Optional ByVal fixedDialog As Boolean = False)
        form.Name = name
        form.Text = text
        form.StartPosition = FormStartPosition.CenterParent
        form.ClientSize = New Size(width, height)
        If Not fixedDialog Then Return
        form.FormBorderStyle = FormBorderStyle.FixedDialog
        form.MaximizeBox = False
        form.MinimizeBox = False
    End Sub

    ''' <summary>A two-column table (captions, controls) filling the container.</summary>
    Function NewRowTable(ByVal container As Control) As TableLayoutPanel
        Dim table As New TableLayoutPanel()
        table.Dock = DockStyle.Fill
        table.Padding = New Padding(8)
        table.ColumnCount = 2
        table.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        table.AutoScroll = True
        container.Controls.Add(table)
        table.BringToFront()
        Return table
    End Function

    ''' <summary>Adds a row; a control with no caption takes both columns.</summary>
    Function AddRow(Of T As Control)(ByVal table As TableLayoutPanel, ByVal caption As String, ByVal control As T) As T
        Dim row As Integer = table.RowCount
        table.RowCount += 1
        table.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        control.Dock = DockStyle.Fill
        If caption Is Nothing Then
            table.Controls.Add(control, 0, row)
            table.SetColumnSpan(control, 2)
        Else
            Dim label As New Label()
            label.Text = caption
            label.AutoSize = True
            label.Anchor = AnchorStyles.Left
            table.Controls.Add(label, 0, row)
            table.Controls.Add(control, 1, row)
        End If
        Return control
    End Function

    ''' <summary>A bar of buttons along the bottom of the form, in the order given from the right.</summary>
    Function AddButtonBar(ByVal form As Form, ByVal ParamArray captions() As String) As Button()
        Dim bar As New FlowLayoutPanel()
        bar.Dock = DockStyle.Bottom
        bar.FlowDirection = FlowDirection.RightToLeft
        bar.AutoSize = True
        bar.Padding = New Padding(4)
        Dim buttons(captions.Length - 1) As Button
        For i As Integer = 0 To captions.Length - 1
            buttons(i) = New Button()
            buttons(i).Text = captions(i)
            buttons(i).AutoSize = True
            bar.Controls.Add(buttons(i))
        Next
        form.Controls.Add(bar)
        Return buttons
    End Function

End Module
