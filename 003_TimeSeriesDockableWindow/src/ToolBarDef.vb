' Describes a four-item ArcMap toolbar by ProgID. ArcMap reads ItemCount and then calls
' GetItemInfo for each position from 0 upward. The class registers itself in the command-bar
' category so that the toolbar appears in ArcMap.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.SystemUI

<Guid("32b64513-67a1-45bc-a7bd-d59d6fea91a0")> Public Class ToolBarDef
    Implements IToolBarDef

    Public Sub GetItemInfo(ByVal pos As Integer, ByVal itemDef As IItemDef) Implements IToolBarDef.GetItemInfo
        ' Positions outside 0 to 3 match no case and leave itemDef unchanged, so ItemCount must
        ' agree with these cases.
        Select Case pos
            Case 0
                itemDef.ID = "TimeSeriesDockableWindow.PlotASTool"
                itemDef.Group = False
            Case 1
                itemDef.ID = "TimeSeriesDockableWindow.PlotFluxesTool"
                itemDef.Group = False
            Case 2
                itemDef.ID = "TimeSeriesDockableWindow.TableSetupCmd"
                itemDef.Group = False
            Case 3
                itemDef.ID = "TimeSeriesDockableWindow.OpenDockWinCmd"
                ' Group set to True starts a new group, so a separator comes before this last
                ' button.
                itemDef.Group = True
                      
        End Select

    End Sub

    Public ReadOnly Property ItemCount() As Integer Implements IToolBarDef.ItemCount
        Get
            ItemCount = 4
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IToolBarDef.Name
        Get
            Name = "TS Window Tools"
        End Get
    End Property


    Public ReadOnly Property Caption() As String Implements IToolBarDef.Caption
        Get
            Caption = "TS Window Tools"
        End Get
    End Property

    <ComRegisterFunction()> Public Shared Sub Reg(ByVal regKey As String)
        'Add any COM registration code after the ArcGISToolbar.Register call
        ESRI.ArcGIS.Utility.CATIDs.MxCommandBars.Register(regKey)
    End Sub

    <ComUnregisterFunction()> Public Shared Sub Unreg(ByVal regKey As String)
        'Add any COM unregistration code after the ArcGISToolbar.Unregister call
        ESRI.ArcGIS.Utility.CATIDs.MxCommandBars.Unregister(regKey)
    End Sub

End Class
