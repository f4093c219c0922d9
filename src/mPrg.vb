Module mPrg
    ' Valori del programma (.prg) letti e scritti secondo le righe struct del database pannello

    Enum DataExchangeMode
        LST = 0
        GRD = 1
    End Enum
    Public AdvColor As Color = Color.DarkOrange

    Function Prg_GetValue(ByVal ix As Integer, ByVal ixp As Integer, ByVal rd As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte)) As String
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Function
    Sub Prg_SetValue(ByVal value As Object, ByVal ix As Integer, ByVal ixp As Integer, ByVal rd As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte))
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Sub
    Function Prg_GetFormattedValue(ByVal value As Object, ByVal tag As Object, ByVal buf As List(Of Byte), ByVal rd As Object, ByVal cn As Data.OleDb.OleDbConnection) As String
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Function
    Function Prg_GetValueCalc(ByVal ix As Integer, ByVal tblcalc As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte)) As String
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Function
    Sub Prg_SetValueCalc(ByVal value As Object, ByVal ix As Integer, ByVal tblcalc As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte))
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Sub
    Function CheckCalcValue(ByVal ix As Integer, ByVal tblcalc2 As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte)) As Boolean
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Function
    Function GetItemLabel(ByVal ix As Integer, ByVal rd As Object, ByVal buf As List(Of Byte)) As String
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Function
    Function GetDataView(ByVal idP As Long, ByVal cn As Data.OleDb.OleDbConnection) As Integer
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Function
    Function GetColor(ByVal s As String) As Color
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Function
    Function GetColorAsHex2(ByVal c As Color) As String
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Function
    Sub LoadIcoFileName(ByVal img As String, ByVal sDir As String, ByVal iml As ImageList, ByVal idx As Integer)
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Sub
End Module
