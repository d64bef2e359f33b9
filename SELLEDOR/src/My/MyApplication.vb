' Loads the WMP interop and NAudio assemblies from embedded resources when the runtime cannot find
' them on disk.
Namespace My

    Partial Friend Class MyApplication

        Private Sub AppStart(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Hooked at startup so the handler is in place before any later code needs these
            ' assemblies.
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveAssemblies
        End Sub

        Private Function ResolveAssemblies(ByVal sender As Object, ByVal e As ResolveEventArgs) As System.Reflection.Assembly
            ' Only the simple name is compared, so any requested version or culture gets the
            ' embedded copy.
            Dim requestedName As New System.Reflection.AssemblyName(e.Name)
            If requestedName.Name = "AxInterop.WMPLib" Then
                Return System.Reflection.Assembly.Load(My.Resources.AxInterop_WMPLib)
            ElseIf requestedName.Name = "Interop.WMPLib" Then
                Return System.Reflection.Assembly.Load(My.Resources.Interop_WMPLib)
            ElseIf requestedName.Name = "NAudio" Then
                Return System.Reflection.Assembly.Load(My.Resources.NAudio)
            Else
                ' Returning Nothing leaves other names to the runtime's normal resolution failure.
                Return Nothing
            End If
        End Function

    End Class
End Namespace
