''' <summary>
''' The add-in's COM automation object: Excel's undo calls VelnoMex_UndoCall on it.
''' </summary>
<Runtime.InteropServices.ComVisible(True), Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.None)> _
Public Class AddInUtilities
    Implements IAddInUtilities

    ''' <summary>
    ''' Re-reads the stored slots and number formats and refreshes the ribbon.
    ''' </summary>
    Public Sub ImportData() Implements IAddInUtilities.ImportData
        Input_InitForce()
        NumFmt_Init_Force()
        RefreshGroupInput()
    End Sub

    Public Function VelnoMex_UndoCall() As Object Implements IAddInUtilities.VelnoMex_UndoCall
        Return Backup_Sheet.Backup_Restore()
    End Function
End Class
