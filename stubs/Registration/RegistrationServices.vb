' Stand-in for the COM registration of System.Runtime.InteropServices.RegistrationServices (what regasm does):
' Mono's RegisterAssembly throws. Declared in the extension's own source, so InstallationConfig's
' "New RegistrationServices" binds to it. It calls each COM class's ComRegisterFunction (ComUnregisterFunction
' to unregister) with "HKEY_CLASSES_ROOT\CLSID\{guid}", and keeps where the class lives (SetCodeBase) as a line
' "CODEBASE<TAB>{CLSID}<TAB>type name<TAB>assembly path" in the ArcMap stand-in's registry file
' (through the registry file helpers of the category registrars' stand-in).
Friend Class RegistrationServices

    Public Function RegisterAssembly(ByVal assembly As System.Reflection.Assembly, ByVal flags As System.Runtime.InteropServices.AssemblyRegistrationFlags) As Boolean
        Dim classes As List(Of Type) = ComClasses(assembly)
        For Each t As Type In classes
            CallUserFunction(t, GetType(System.Runtime.InteropServices.ComRegisterFunctionAttribute))
        Next
        If (flags And System.Runtime.InteropServices.AssemblyRegistrationFlags.SetCodeBase) <> 0 Then
            Dim path As String = System.IO.Path.GetFullPath(assembly.Location)
            For Each t As Type In classes
                RemoveCodeBase(t)
                ESRI.ArcGIS.Utility.CATIDs.CategoryRegistry.AddLine("CODEBASE" & vbTab & ClsId(t) & vbTab & t.FullName & vbTab & path)
            Next
        End If
        Return classes.Count > 0
    End Function

    Public Function UnregisterAssembly(ByVal assembly As System.Reflection.Assembly) As Boolean
        Dim classes As List(Of Type) = ComClasses(assembly)
        For Each t As Type In classes
            CallUserFunction(t, GetType(System.Runtime.InteropServices.ComUnregisterFunctionAttribute))
        Next
        For Each t As Type In classes
            RemoveCodeBase(t)
        Next
        Return classes.Count > 0
    End Function

    ''' <summary>
    ''' The public, creatable classes that carry a CLSID (a Guid attribute, which ComClass also gives)
    ''' and are not hidden from COM.
    ''' </summary>
    Private Function ComClasses(ByVal assembly As System.Reflection.Assembly) As List(Of Type)
        Dim result As New List(Of Type)
        Dim assemblyVisible As Boolean = ComVisible(assembly.GetCustomAttributes(GetType(System.Runtime.InteropServices.ComVisibleAttribute), False), True)
        For Each t As Type In assembly.GetExportedTypes()
            If t.IsClass AndAlso Not t.IsAbstract AndAlso Not t.IsGenericTypeDefinition _
               AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing _
               AndAlso t.IsDefined(GetType(System.Runtime.InteropServices.GuidAttribute), False) _
               AndAlso ComVisible(t.GetCustomAttributes(GetType(System.Runtime.InteropServices.ComVisibleAttribute), False), assemblyVisible) Then
                result.Add(t)
            End If
        Next
        Return result
    End Function

    Private Function ComVisible(ByVal attributes As Object(), ByVal inherited As Boolean) As Boolean
        If attributes.Length = 0 Then Return inherited
        Return CType(attributes(0), System.Runtime.InteropServices.ComVisibleAttribute).Value
    End Function

    ''' <summary>
    ''' Calls the first static method marked with the attribute, looking in the class and then its base
    ''' classes; it takes the registry key (a String) or the class (a Type).
    ''' </summary>
    Private Sub CallUserFunction(ByVal t As Type, ByVal attributeType As Type)
        Dim current As Type = t
        While current IsNot Nothing
            For Each m As System.Reflection.MethodInfo In current.GetMethods(System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.DeclaredOnly)
                If m.IsDefined(attributeType, False) Then
                    If m.GetParameters()(0).ParameterType Is GetType(Type) Then
                        m.Invoke(Nothing, New Object() {t})
                    Else
                        m.Invoke(Nothing, New Object() {"HKEY_CLASSES_ROOT\CLSID\" & ClsId(t)})
                    End If
                    Return
                End If
            Next
            current = current.BaseType
        End While
    End Sub

    Private Function ClsId(ByVal t As Type) As String
        Return "{" & t.GUID.ToString().ToUpperInvariant() & "}"
    End Function

    ''' <summary>
    ''' Takes out the class's CODEBASE line, whatever assembly path it holds.
    ''' </summary>
    Private Sub RemoveCodeBase(ByVal t As Type)
        For Each entry As String() In ESRI.ArcGIS.Utility.CATIDs.CategoryRegistry.ReadEntries()
            If entry(0) = "CODEBASE" AndAlso entry.Length > 1 AndAlso String.Equals(entry(1), ClsId(t), StringComparison.OrdinalIgnoreCase) Then
                ESRI.ArcGIS.Utility.CATIDs.CategoryRegistry.RemoveLine(String.Join(vbTab, entry))
            End If
        Next
    End Sub

End Class
