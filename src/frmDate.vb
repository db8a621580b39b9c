Public Class frmDate

    ''' <summary>
    ''' Asks for a business date, starting at psDate (today when empty); True when the user picked one.
    ''' </summary>
    Public Function PickDate(ByVal psDate As String, ByVal psPrompt As String) As Boolean
        lblPrompt.Text = psPrompt
        dtpDate.Value = IIf(psDate = "", Today, psDate)
        PickDate = (ShowDialog() = DialogResult.OK)
    End Function

    ''' <summary>The picked date as yyyy-MM-dd.</summary>
    Public ReadOnly Property DatePicked() As String
        Get
            Return FormatFS(dtpDate.Value, "yyyy-MM-dd")
        End Get
    End Property
End Class
