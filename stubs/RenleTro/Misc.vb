' Stand-ins for small parts of the maker's libraries: the licence check, the hash helper, the
' on-screen keyboard button, the serial connection and the missing art.
Imports System.IO.Ports
Imports System.Security.Cryptography

Namespace RenleTro
    ''' <summary>
    ''' The maker's licence check. It can't be passed here: it always refuses.
    ''' </summary>
    Public Module Licensing
        Public Function IsLicensed(product As Type) As Boolean
            Return False
        End Function
    End Module

    ''' <summary>
    ''' Opens the on-screen keyboard for FocusControl. The keyboard is a host program that this
    ''' machine lacks, so the button does nothing.
    ''' </summary>
    Public Class OnScreenKeyboardButton
        Inherits UserControl

        Public Property FocusControl As Control
    End Class
End Namespace

Namespace RenleTro.Utility
    Public Class Security
        ''' <summary>
        ''' The SHA-256 of the UTF-8 text, as lowercase hex.
        ''' </summary>
        Public Shared Function EncryptStringSHA256(text As String) As String
            Using sha As SHA256 = SHA256.Create()
                Return String.Concat(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text)).Select(Function(b) b.ToString("x2")))
            End Using
        End Function
    End Class
End Namespace

Namespace RenleTro.Communications
    Public Class SerialConnection
        Implements IDisposable

        Private ReadOnly _port As SerialPort

        Public Sub New(portName As String, baudRate As Integer, parity As Parity, dataBits As Integer, stopBits As StopBits)
            _port = New SerialPort(portName, baudRate, parity, dataBits, stopBits)
        End Sub

        Public Sub Connect()
            _port.Open()
        End Sub

        Public Sub Disconnect()
            If _port.IsOpen Then _port.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _port.Dispose()
        End Sub
    End Class
End Namespace

Namespace ImageHolder
    ''' <summary>
    ''' The program's art is missing: each image is a blank placeholder.
    ''' </summary>
    Public Class Images
        Public Shared ReadOnly Property velvalin_NEW_logo_WHITE As Image = New Bitmap(1, 1)
        Public Shared ReadOnly Property renletro_72553f8f6f61367528f00422928013c0 As Image = New Bitmap(1, 1)
        Public Shared ReadOnly Property RenleTroRFIDLogo255x133 As Image = New Bitmap(1, 1)
    End Class
End Namespace
