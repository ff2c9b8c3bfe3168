' Stand-in for My.Computer.Ports, compiled into the program only where the build does not run on
' Windows. There Mono lists serial ports as device paths such as /dev/ttyS0, which FindComPort
' cannot read. This lists this machine's serial ports under their COM names instead: the COMn
' entries of the program's working folder, each a link to a pseudo-terminal, which Mono's
' SerialPort opens by the same name.
Namespace My

    Partial Friend Class MyComputer

        Public Shadows ReadOnly Property Ports() As WorkingFolderPorts
            Get
                Return New WorkingFolderPorts
            End Get
        End Property
    End Class

    Friend Class WorkingFolderPorts

        Public ReadOnly Property SerialPortNames() As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            Get
                Dim Names As New System.Collections.Generic.List(Of String)
                For Each Entry As String In System.IO.Directory.GetFileSystemEntries(CurDir(), "COM*")
                    Dim Name As String = System.IO.Path.GetFileName(Entry)
                    If System.Text.RegularExpressions.Regex.IsMatch(Name, "^COM[0-9]+$") Then Names.Add(Name)
                Next
                Return Names.AsReadOnly()
            End Get
        End Property
    End Class
End Namespace
