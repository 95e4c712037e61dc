' Example.exe UID PWD DBN "SQL" [ShowCode]: lists the query's rows and prints CODES on each change.
Module modMain

    Public Sub Main(ByVal strArgs() As String)
        Dim objForm As New Form
        Dim objList As New ZenvaVex.CustomControl.DataBase.Oracle.cctListBoxOracle

        objList.Dock = DockStyle.Fill
        objList.SelectionMode = SelectionMode.MultiExtended
        If strArgs.Length > 4 Then objList.ShowCode = CInt(strArgs(4))
        objList.UID = strArgs(0)
        objList.PWD = strArgs(1)
        objList.DBN = strArgs(2)
        objList.SQL = strArgs(3)
        AddHandler objList.SelectedIndexChanged, Sub() Console.WriteLine(objList.CODES)

        objForm.Controls.Add(objList)
        Application.Run(objForm)
    End Sub

End Module
