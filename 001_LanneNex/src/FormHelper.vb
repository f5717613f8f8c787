''' <summary>
''' The look the windows share: the program's font, and the colours the settings hold.
''' </summary>
Public NotInheritable Class FormHelper

    Public Shared Sub ApplyFontOnForm(ByVal form As Form)
        form.Font = New Font("Tahoma", 8.25!)
    End Sub

    Public Shared Sub ApplyStyle(ByVal form As Form)
        ApplyFontOnForm(form)
        form.BackColor = SettingsProvider.GetSettings().FormBackcolor
        ApplyGridColour(form.Controls)
    End Sub

    Private Shared Sub ApplyGridColour(ByVal controls As Control.ControlCollection)
        For Each item As Control In controls
            If TypeOf item Is DataGridView Then
                CType(item, DataGridView).BackgroundColor = SettingsProvider.GetSettings().GridBackColor
            End If
            ApplyGridColour(item.Controls)
        Next
    End Sub

End Class
