''' <summary>
''' Modeless progress window shown while a PDF is read or saved; it shows ProcMsg.
''' </summary>
Public Class FormProc
    Public Property ProcMsg As String
        Get
            Return lblProcMsg.Text
        End Get
        Set(value As String)
            lblProcMsg.Text = value
        End Set
    End Property
End Class
