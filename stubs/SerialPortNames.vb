' Stand-in for the one member My.Computer.Ports.SerialPortNames, compiled only when the program is
' not built on Windows. Mono lists /dev/tty* paths there. Here the serial ports are the COM*
' entries of the working folder (links to a serial device or to a pseudo-terminal, as
' stubs/controller makes), which Mono's SerialPort opens by that name.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Ports As WorkingFolderPorts
            Get
                Return New WorkingFolderPorts()
            End Get
        End Property
    End Class

    Friend Class WorkingFolderPorts
        Public ReadOnly Property SerialPortNames As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            Get
                Dim names As New List(Of String)
                For Each entry As String In IO.Directory.GetFileSystemEntries(".", "COM*")
                    names.Add(IO.Path.GetFileName(entry))
                Next
                Return names.AsReadOnly()
            End Get
        End Property
    End Class
End Namespace
