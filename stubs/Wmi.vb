' Stand-in for Windows Management Instrumentation (WMI) and the machine's network adapters, built
' in place of the real WMI when the program is not built on Windows. GetObject answers the WMI
' moniker with a service whose ExecQuery lists the adapters of the text file named by the
' environment variable THATIP_ADAPTERS, one adapter a line, its fields separated by tabs:
' Description, MACAddress, enabled (TRUE or FALSE), DHCP (TRUE or FALSE), IP address, subnet
' mask, default gateway and DNS servers (comma-separated). Each change is written back to the file.
' The methods return 0 when done, or, as WMI does, 70 (invalid IP address) for an address that is
' none, and then change nothing.
Imports System.IO
Imports System.Net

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

    Function EnableStatic(ByVal addresses As Object(), ByVal masks As Object()) As Integer
        Return If(Valid(addresses) And Valid(masks), Change(3, "FALSE", String.Join(",", addresses), String.Join(",", masks)), 70)
    End Function

    Function SetGateways(ByVal gateways As Object()) As Integer
        Return If(Valid(gateways), Change(6, String.Join(",", gateways)), 70)
    End Function

    ' With no servers the DNS list is cleared.
    Function SetDNSServerSearchOrder(Optional ByVal servers As Object() = Nothing) As Integer
        Return If(servers Is Nothing, Change(7, ""), If(Valid(servers), Change(7, String.Join(",", servers)), 70))
    End Function

    ' Back on DHCP the static address, mask and gateway no longer apply.
    Function EnableDHCP() As Integer
        Return Change(3, "TRUE", "", "", "")
    End Function

    Function Disable() As Integer
        Return Change(2, "FALSE")
    End Function

    Function Enable() As Integer
        Return Change(2, "TRUE")
    End Function

    Private Function Valid(ByVal addresses As Object()) As Boolean
        Return addresses.All(Function(address) IPAddress.TryParse(address, Nothing))
    End Function

    ' Sets the fields from the given index on and writes every adapter back to the file.
    Private Function Change(ByVal index As Integer, ByVal ParamArray values As String()) As Integer
        values.CopyTo(Fields, index)
        File.WriteAllLines(Environment.GetEnvironmentVariable("THATIP_ADAPTERS"), Adapters.Select(Function(adapter) String.Join(ControlChars.Tab, adapter.Fields)))
        Return 0
    End Function
End Class
