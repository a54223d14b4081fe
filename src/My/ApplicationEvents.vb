Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Loads the Modbus library carried inside the exe and hands it out when the runtime asks
        ''' for it, before any form or the Serial class needs it.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            EmbeddedAssembly.Load("Modbus_Comms_Utility.FieldTalk.dll", "FieldTalk.dll")
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
        End Sub

        Private Function CurrentDomain_AssemblyResolve(sender As Object, args As ResolveEventArgs) As Reflection.Assembly
            Return EmbeddedAssembly.Get(args.Name)
        End Function

    End Class

End Namespace
