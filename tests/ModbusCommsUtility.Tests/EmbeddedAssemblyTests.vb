Imports Modbus_Comms_Utility

Public Class EmbeddedAssemblyTests

    <Fact>
    Public Sub LoadThenGetReturnsTheModbusLibraryByItsFullName()
        ' The expected full name comes from the FieldTalk assembly the tests reference, so the
        ' copy that EmbeddedAssembly loads must carry the same identity. The last assert shows
        ' that Get gives Nothing for a name that was never loaded.
        Dim fullName As String = GetType(FieldTalk.Modbus.Master.BusProtocolErrors).Assembly.FullName
        EmbeddedAssembly.Load("Modbus_Comms_Utility.FieldTalk.dll", "FieldTalk.dll")
        Dim library As Reflection.Assembly = EmbeddedAssembly.Get(fullName)
        Assert.NotNull(library)
        Assert.Equal(fullName, library.FullName)
        Assert.NotNull(library.GetType("FieldTalk.Modbus.Master.MbusRtuMasterProtocol"))
        Assert.Null(EmbeddedAssembly.Get("NoSuchLibrary, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"))
    End Sub

End Class
