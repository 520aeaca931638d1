' Stand-in for Windows Management Instrumentation (WMI) and the machine's network adapters, built
' in place of the real WMI when the program is not built on Windows. GetObject answers the WMI
' moniker with a service whose ExecQuery lists the adapters of the text file named by the
' environment variable THATIP_ADAPTERS, one adapter a line, its fields separated by tabs:
' Description, MACAddress, enabled (TRUE or FALSE), DHCP (TRUE or FALSE), IP address, subnet
' mask, default gateway and DNS servers (comma-separated). Each change is written back to the file.
Imports System.IO

Module Wmi

    ' Found before Microsoft.VisualBasic.Interaction.GetObject by the code of this namespace.
    Function GetObject(ByVal PathName As String) As Object
        Return New WmiService
    End Function
End Module

Class WmiService

    ' Both queries the program sends ask for the enabled adapters.
    Function ExecQuery(ByVal query As String) As Object
        Dim adapters As New List(Of WmiAdapter)
        For Each line In File.ReadAllLines(Environment.GetEnvironmentVariable("THATIP_ADAPTERS"))
            adapters.Add(New WmiAdapter With {.Adapters = adapters, .Fields = line.Split(ControlChars.Tab)})
        Next
        Return adapters.FindAll(Function(adapter) adapter.Fields(2) = "TRUE")
    End Function
End Class

Class WmiAdapter
    Public Adapters As List(Of WmiAdapter)
    Public Fields As String()

    ReadOnly Property Description As String
        Get
            Return Fields(0)
        End Get
    End Property

    ReadOnly Property MACAddress As String
        Get
            Return Fields(1)
        End Get
    End Property

    Sub EnableStatic(ByVal addresses As Object(), ByVal masks As Object())
        Change(3, "FALSE", String.Join(",", addresses), String.Join(",", masks))
    End Sub

    Sub SetGateways(ByVal gateways As Object())
        Change(6, String.Join(",", gateways))
    End Sub

    ' With no servers the DNS list is cleared; empty entries are left out.
    Sub SetDNSServerSearchOrder(Optional ByVal servers As Object() = Nothing)
        Change(7, If(servers Is Nothing, "", String.Join(",", servers.Where(Function(server) server <> ""))))
    End Sub

    ' Back on DHCP the static address, mask and gateway no longer apply.
    Sub EnableDHCP()
        Change(3, "TRUE", "", "", "")
    End Sub

    Sub Disable()
        Change(2, "FALSE")
    End Sub

    Sub Enable()
        Change(2, "TRUE")
    End Sub

    ' Sets the fields from the given index on and writes every adapter back to the file.
    Private Sub Change(ByVal index As Integer, ByVal ParamArray values As String())
        values.CopyTo(Fields, index)
        File.WriteAllLines(Environment.GetEnvironmentVariable("THATIP_ADAPTERS"), Adapters.Select(Function(adapter) String.Join(ControlChars.Tab, adapter.Fields)))
    End Sub
End Class
