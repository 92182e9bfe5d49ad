Imports System.ComponentModel
Imports System.Drawing.Design
''' <summary>Property-grid editor for multi-line text (the control properties of TableCellControlProperties).</summary>
Public Class MultiLineString
    Inherits UITypeEditor

    ''' <summary>
    ''' Modal makes the property grid show an ellipsis button that calls EditValue, instead of a
    ''' dropdown.
    ''' </summary>
    Public Overrides Function GetEditStyle(context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(context As ITypeDescriptorContext, provider As IServiceProvider, value As Object) As Object
        ' A new dialog is built on every edit, and the Using block disposes it whether or not the
        ' user confirms.
        Using frm As New Form With {.Text = "TEXT", .Size = New Size(420, 300), .StartPosition = FormStartPosition.CenterParent}
            ' Concatenating with an empty string turns a Nothing value into text for the box
            ' instead of failing.
            Dim txtText As New TextBox With {.Multiline = True, .AcceptsReturn = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Text = value & ""}
            Dim cmdOk As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            frm.Controls.Add(txtText)
            frm.Controls.Add(cmdOk)
            ' Any result other than OK, such as closing the window, falls through to return the
            ' original value, so the grid records no change.
            If frm.ShowDialog() = DialogResult.OK Then Return txtText.Text
        End Using
        Return value
    End Function

End Class
