''' <summary>
''' Job 1: InstallationConfig.Install (what installutil runs) registers every class of the extension in
''' its ArcMap category and records where it lives; Uninstall takes them out again. The registry is a
''' temporary file named by ARCMAP_STANDIN_REGISTRY.
''' </summary>
Public Class RegistrationTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own file in the temp folder, so the lines read back come only
    ''' from this test's Install and Uninstall calls.
    ''' </summary>
    Private ReadOnly m_registry As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "registry-" & Guid.NewGuid().ToString("N") & ".txt")
    ''' <summary>
    ''' Read before the constructor overwrites the variable, so Dispose can restore the earlier
    ''' value; if it was unset, this is Nothing and restoring it removes the variable again.
    ''' </summary>
    Private ReadOnly m_saved As String = Environment.GetEnvironmentVariable("ARCMAP_STANDIN_REGISTRY")

    Public Sub New()
        Environment.SetEnvironmentVariable("ARCMAP_STANDIN_REGISTRY", m_registry)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("ARCMAP_STANDIN_REGISTRY", m_saved)
        ' The file exists only if something wrote to it, so the check avoids a delete of a missing
        ' path.
        If System.IO.File.Exists(m_registry) Then System.IO.File.Delete(m_registry)
    End Sub

    ''' <summary>Each class of the extension with the category its ComRegisterFunction names.</summary>
    Private Shared Function Expected() As Dictionary(Of Type, String)
        Dim d As New Dictionary(Of Type, String)
        d(GetType(ToolBarDef)) = "MxCommandBars"
        d(GetType(DockWinDef)) = "MxDockableWindows"
        d(GetType(DockWinDef2)) = "MxDockableWindows"
        ' The seven command and tool classes all expect the same category, so one loop fills them
        ' in.
        For Each t As Type In New Type() {GetType(OpenDockWinCmd), GetType(OpenDockWinCmd2), GetType(TableSetupCmd),
                                         GetType(PlotASTool), GetType(PlotFluxesTool), GetType(PlotStorageTool), GetType(PlotRSTool)}
            d(t) = "MxCommands"
        Next
        Return d
    End Function

    Private Shared Function ClsId(ByVal t As Type) As String
        ' Upper-case braces form, so a registry line must match this exact text, not just the same
        ' GUID value.
        Return "{" & t.GUID.ToString().ToUpperInvariant() & "}"
    End Function

    Private Function Lines() As String()
        ' No file means nothing was registered, so an empty array lets Count return 0 rather than
        ' fail.
        If Not System.IO.File.Exists(m_registry) Then Return New String() {}
        Return System.IO.File.ReadAllLines(m_registry)
    End Function

    Private Function Count(ByVal line As String) As Integer
        ' Only whole-line, exact matches count, and the tests expect 1, so a line written twice
        ' fails as surely as a missing one.
        Return Array.FindAll(Lines(), Function(l) l = line).Length
    End Function

    Private Shared Function CodeBase(ByVal t As Type) As String
        ' Tab-separated fields: tag, class id, full type name and the assembly's absolute path.
        Return "CODEBASE" & vbTab & ClsId(t) & vbTab & t.FullName & vbTab & System.IO.Path.GetFullPath(t.Assembly.Location)
    End Function

    <Fact>
    Public Sub Install_RegistersEveryClassInItsCategoryWithItsCodeBase()
        Call New InstallationConfig().Install(New System.Collections.Hashtable())

        For Each pair As KeyValuePair(Of Type, String) In Expected()
            ' Both the category line and the codebase line must appear exactly once for each of
            ' the ten classes.
            Assert.Equal(1, Count("CATEGORY" & vbTab & pair.Value & vbTab & ClsId(pair.Key)))
            Assert.Equal(1, Count(CodeBase(pair.Key)))
        Next
    End Sub

    <Fact>
    Public Sub Uninstall_TakesOutTheExtensionsLinesOnly()
        ' A line for a class id outside the extension, written before Install, to check that
        ' Uninstall removes only what Install added.
        Dim other As String = "CATEGORY" & vbTab & "MxCommands" & vbTab & "{00000000-0000-0000-0000-000000000001}"
        System.IO.File.WriteAllLines(m_registry, New String() {other})
        Call New InstallationConfig().Install(New System.Collections.Hashtable())

        Call New InstallationConfig().Uninstall(New System.Collections.Hashtable())

        ' The file must come back to exactly the one foreign line: same content, same count,
        ' nothing left from Install.
        Assert.Equal(New String() {other}, Lines())
    End Sub

End Class
