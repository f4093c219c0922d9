Public Class fPrgEdit
    Inherits Form
    Public myData As Object
    Public myObjData As Object
    Public myCN As Data.OleDb.OleDbConnection
    Public txtCaller As Object
    Public myTitle As String
    Public myPrgFile As String
    Public myBuf As List(Of Byte)
    Public Sub New()
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Sub
End Class
