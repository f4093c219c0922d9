Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private StartConnectionAddress As String = ""
    Private LoadingData As Boolean = False

    Private EditCellRow As Integer = -1    ' variables used for editing of grd cell/row
    Private EditCellColumn As Integer = -1

    Private nodeTrw1 As New TreeNode
    Private nodeTrw2 As New TreeNode
    ''' <summary>
    ''' Starts False so a newly opened window reports no unsaved changes.
    ''' </summary>
    Private SomethingToSave As Boolean = False

    Private aColors As New List(Of tColor)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components stay Nothing when the designer created none, so this check guards that
            ' case.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
