''' <summary>
''' The extension joined as the ArcMap stand-in joins it: installed into a registry file of the
''' tests' own, an application on a geodatabase file with the two dockable windows created by their
''' CLSID (their OnCreate takes the application), and commands and tools created with the
''' application as hook. Screen points of map places come from the map's display transformation.
''' </summary>
Friend Class Extension
    Implements IDisposable

    Public Const ChartClsid As String = "{2A24A7FF-6C91-40D1-820B-E4079A83F488}"
    Public Const TableClsid As String = "{6B40C27C-9F3A-4CA3-8757-FF7885439DA7}"

    Public Shared ReadOnly Registry As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "registry-" & Guid.NewGuid().ToString("N") & ".txt")
    Public ReadOnly Gdb As String
    Public ReadOnly App As ESRI.ArcGIS.Framework.ApplicationStandIn
    Public ReadOnly ChartWindow As ESRI.ArcGIS.Framework.DockableWindow
    Public ReadOnly TableWindow As ESRI.ArcGIS.Framework.DockableWindow

    Public Sub New(ByVal gdb As String, ByVal ParamArray layers() As String)
        ResetGlobals()
        Environment.SetEnvironmentVariable("ARCMAP_STANDIN_REGISTRY", Registry)
        Call New InstallationConfig().Install(New Collections.Hashtable())
        Me.Gdb = gdb
        App = New ESRI.ArcGIS.Framework.ApplicationStandIn(gdb, layers)
        ChartWindow = App.GetDockableWindow(New ESRI.ArcGIS.esriSystem.UIDClass With {.Value = ChartClsid})
        TableWindow = App.GetDockableWindow(New ESRI.ArcGIS.esriSystem.UIDClass With {.Value = TableClsid})
    End Sub

    ''' <summary>The table paths are shared globals of the extension; each test starts without them.</summary>
    Public Shared Sub ResetGlobals()
        Dim globals As Type = GetType(DockWinDef).Assembly.GetType("TimeSeriesDockableWindow.modGlobalObjects")
        For Each name As String In New String() {"g_sTimeSeriesTablePath", "g_sTSTypeTablePath", "g_sCouplingTablePath"}
            globals.GetField(name).SetValue(Nothing, Nothing)
        Next
        ESRI.ArcGIS.CatalogUI.GxDialog.Chooser = Nothing
    End Sub

    Public ReadOnly Property ChartForm As DockWinForm
        Get
            Return DirectCast(ChartWindow.Control, DockWinForm)
        End Get
    End Property

    Public ReadOnly Property Chart As AxOWC10.AxChartSpace
        Get
            Return ChartForm.Controls.OfType(Of AxOWC10.AxChartSpace)().First()
        End Get
    End Property

    Public ReadOnly Property Map As ESRI.ArcGIS.Carto.IMap
        Get
            Return DirectCast(App.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument).FocusMap
        End Get
    End Property

    Public Function Layer(ByVal name As String) As ESRI.ArcGIS.Carto.FeatureLayer
        For i As Integer = 0 To Map.LayerCount - 1
            If Map.Layer(i).Name = name Then Return DirectCast(Map.Layer(i), ESRI.ArcGIS.Carto.FeatureLayer)
        Next
        Return Nothing
    End Function

    Public Function Create(Of T As {ESRI.ArcGIS.SystemUI.ICommand, New})() As T
        Dim command As New T
        command.OnCreate(App)
        Return command
    End Function

    ''' <summary>The screen pixel of a map place.</summary>
    Public Function Screen(ByVal x As Double, ByVal y As Double) As Drawing.Point
        Return Drawing.Point.Round(DirectCast(App.Screen.DisplayTransformation, ESRI.ArcGIS.Display.DisplayTransformation).ToScreen(x, y))
    End Function

    Public Sub Click(ByVal tool As ESRI.ArcGIS.SystemUI.ITool, ByVal x As Double, ByVal y As Double)
        Dim p As Drawing.Point = Screen(x, y)
        tool.OnMouseDown(1, 0, p.X, p.Y)
        tool.OnMouseUp(1, 0, p.X, p.Y)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ChartWindow.Control.Dispose()
        TableWindow.Control.Dispose()
        System.IO.File.Delete(Gdb)
        System.IO.File.Delete(Registry)
    End Sub
End Class

''' <summary>The controls of a dialog by name, as a user finds them.</summary>
Friend Module Ui
    Public Function Ctl(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Press(ByVal form As Form, ByVal button As String)
        Ctl(Of Button)(form, button).PerformClick()
    End Sub
End Module

''' <summary>
''' Answers the modal windows the code opens while a test runs: each message box is recorded and
''' answered with Answer; each other dialog is handed to the next queued action (which fills it and
''' presses its buttons), or cancelled and recorded as unexpected. A timer of the test's thread
''' looks for them, so it runs inside their modal loops.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Private ReadOnly m_timer As New Timer With {.Interval = 20}
    Private ReadOnly m_actions As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly m_seen As New HashSet(Of Form)
    Private Shared ReadOnly TextField As Reflection.FieldInfo = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic).GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Unexpected As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes

    Public Sub New()
        AddHandler m_timer.Tick, AddressOf Look
        m_timer.Start()
    End Sub

    Public Sub OnNext(Of T As Form)(ByVal act As Action(Of T))
        m_actions.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(DirectCast(f, T))))
    End Sub

    Public ReadOnly Property Pending As Integer
        Get
            Return m_actions.Count
        End Get
    End Property

    Private Sub Look(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not f.Visible OrElse Not f.Modal OrElse Not m_seen.Add(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(TextField.GetValue(f)))
                f.DialogResult = Answer
            ElseIf m_actions.Count > 0 AndAlso m_actions.Peek().Key Is f.GetType() Then
                m_actions.Dequeue().Value.Invoke(f)
            Else
                Unexpected.Add(f.GetType().Name)
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub
End Class

''' <summary>
''' Works the chart space of the TS Chart window as a user does: mouse input on its window, the
''' object under a pixel (found by RangeFromPoint) and the entries of the context menu it shows.
''' </summary>
Friend Module ChartInput
    Public Sub Mouse(ByVal control As Control, ByVal kind As String, ByVal button As MouseButtons, ByVal p As Drawing.Point)
        Dim e As New MouseEventArgs(button, If(kind = "Move", 0, 1), p.X, p.Y, 0)
        GetType(Control).GetMethod("OnMouse" & kind, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, New Object() {e})
    End Sub

    ''' <summary>The first pixel (scanned row by row) whose object has the type name and passes the test.</summary>
    Public Function Find(ByVal chart As AxOWC10.AxChartSpace, ByVal wanted As String, Optional ByVal test As Func(Of Object, Boolean) = Nothing) As Drawing.Point
        For y As Integer = 0 To chart.Height - 1 Step 2
            For x As Integer = 0 To chart.Width - 1 Step 2
                Dim o As Object = chart.RangeFromPoint(x, y)
                If Microsoft.VisualBasic.Information.TypeName(o) = wanted AndAlso (test Is Nothing OrElse test(o)) Then Return New Drawing.Point(x, y)
            Next
        Next
        Throw New InvalidOperationException("No " & wanted & " on the chart")
    End Function

    ''' <summary>Right-clicks the pixel and chooses the menu entry reached through the captions.</summary>
    Public Sub Choose(ByVal chart As AxOWC10.AxChartSpace, ByVal p As Drawing.Point, ByVal ParamArray captions() As String)
        Mouse(chart, "Down", MouseButtons.Right, p)
        Mouse(chart, "Up", MouseButtons.Right, p)
        Dim menu As ToolStripDropDown = DirectCast(GetType(OWC10.OcxControl).GetProperty("Menu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(chart.GetOcx()), ToolStripDropDown)
        Dim items As ToolStripItemCollection = menu.Items
        Dim item As ToolStripMenuItem = Nothing
        For Each caption As String In captions
            item = items.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text.Replace("&", "") = caption)
            items = item.DropDownItems
        Next
        menu.Close()
        item.PerformClick()
    End Sub

    ''' <summary>The captions of the entries the last context menu offered at its top level.</summary>
    Public Function MenuCaptions(ByVal chart As AxOWC10.AxChartSpace) As String()
        Dim menu As ToolStripDropDown = DirectCast(GetType(OWC10.OcxControl).GetProperty("Menu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(chart.GetOcx()), ToolStripDropDown)
        Return menu.Items.OfType(Of ToolStripMenuItem)().Select(Function(i) i.Text.Replace("&", "")).ToArray()
    End Function
End Module
