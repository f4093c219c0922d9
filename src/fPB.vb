''' <summary>
''' At load, the form sizes itself to Panel1 and passes itself to GetAllTXT with
''' mEnvironment.cnMain.
''' </summary>
Public Class fPB

    ''' <summary>
    ''' AGGIORNAMENTO ALL'AVVIO
    ''' </summary>
    Private Sub fPB_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not mEnvironment.myCpy.StartsWith("AX") Then Panel1.BackgroundImage = Nothing
        Me.Size = Panel1.Size
        GetAllTXT(Me, Nothing, mEnvironment.cnMain)
        ' The original text is kept in Tag before the "..." placeholder replaces it.
        Label2.Tag = Label2.Text : Label2.Text = "..."
    End Sub

End Class
