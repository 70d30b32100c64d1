' Stand-in for the Visual Basic run-time's My.Computer.Ports.SerialPortNames outside Windows (not
' the run-time's own). Under Mono that member lists /dev/tty... device names, which the program
' reads as port 0; this one lists the stand-in ports of stubs/SerialPort.vb in their Windows form.
' App.vbproj builds it only outside Windows, beside stubs/SerialPort.vb.
Imports System.Collections.ObjectModel

Namespace My

    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Ports As New MyPorts
    End Class

    Friend Class MyPorts
        Public ReadOnly Property SerialPortNames As ReadOnlyCollection(Of String)
            Get
                Return Array.AsReadOnly(System.IO.Ports.SerialPort.GetPortNames())
            End Get
        End Property
    End Class

End Namespace
