' Stand-in for Microsoft Graph (Microsoft.Office.Interop.Graph): Graph is a host program that can't
' run here. Only what GraphChart needs to compile; its data sheet is the Excel stand-in's grid.
Namespace Microsoft.Office.Interop.Graph
    Public Enum XlInsertShiftDirection
        xlShiftDown = Excel.XlInsertShiftDirection.xlShiftDown
        xlShiftToRight = Excel.XlInsertShiftDirection.xlShiftToRight
    End Enum

    Public Enum XlDeleteShiftDirection
        xlShiftUp = Excel.XlDeleteShiftDirection.xlShiftUp
        xlShiftToLeft = Excel.XlDeleteShiftDirection.xlShiftToLeft
    End Enum

    Public Class Application
        Public ReadOnly DataSheet As New DataSheet()

        Public Sub Update()
        End Sub
    End Class

    Public Class Chart
        Public ReadOnly Application As New Application()

        Public Sub Refresh()
        End Sub
    End Class

    Public Class DataSheet
        Inherits Excel.Worksheet

        Public Sub New()
            MyBase.New("Datasheet")
        End Sub
    End Class
End Namespace
