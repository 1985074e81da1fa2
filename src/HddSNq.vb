' Reads the model or serial string of a physical disk. CurrentDrive picks N in \\.\PhysicalDriveN,
' and GetModelNumber and GetSerialNumber both call GetSNq. GetSNq opens the disk, sends a standard
' storage-device property query through DeviceIoControl, and copies the zero-terminated ASCII
' string found at the requested offset in the returned descriptor. Strings are extracted only for
' certain bus types. On any other bus type, or a failed query, the result is an empty string.
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32.SafeHandles
Imports Microsoft.VisualBasic
Imports WindowsApplication1.Form1
Imports Microsoft.Win32


Public Class HddSNq
    ''' <summary>
    ''' Marshaled as two Integers plus one inline byte, matching the single-byte parameter array the
    ''' query expects.
    ''' </summary>
    Private Structure STORAGE_PROPERTY_QUERY
        Public PropertyId As Integer
        Public QueryType As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        Public AdditionalParameters As Byte()
    End Structure
    ''' <summary>
    ''' The offsets count from the start of this structure. The 10 KiB inline array receives every
    ''' byte that follows the fixed header.
    ''' </summary>
    Private Structure STORAGE_DEVICE_DESCRIPTOR
        Public Version As Integer
        Public Size As Integer
        Public DeviceType As Byte
        Public DeviceTypeModifier As Byte
        Public RemovableMedia As Byte
        Public CommandQueueing As Byte
        Public VendorIdOffset As Integer
        Public ProductIdOffset As Integer
        Public ProductRevisionOffset As Integer
        Public SerialNumberOffset As Integer
        Public BusType As STORAGE_BUS_TYPE
        Public RawPropertiesLength As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10 * 1024)>
        Public RawDeviceProperties As Byte()
    End Structure

    Private Enum STORAGE_BUS_TYPE
        BusTypeUnknown = 0
        BusTypeScsi
        BusTypeAtapi
        BusTypeAta
        BusType1394
        BusTypeSsa
        BusTypeFibre
        BusTypeUsb
        BusTypeRAID
        BusTypeiScsi
        BusTypeSas
        BusTypeSata
        BusTypeSd
        BusTypeMmc
        BusTypeVirtual
        BusTypeFileBackedVirtual
        BusTypeSpaces
        BusTypeNvme
        BusTypeSCM
        BusTypeUfs
        BusTypeMax
        BusTypeMaxReserved = &H7F
    End Enum

    ''' <summary>
    ''' Chooses which descriptor offset GetSNq reads.
    ''' </summary>
    Public Enum HDINFO As Integer
        HD_MODEL_NUMBER = 0
        HD_SERIAL_NUMBER = 1
    End Enum


    Private Declare Function DeviceIoControl Lib "kernel32" (ByVal hDevice As SafeFileHandle, ByVal dwIoControlCode As Integer, <[In]()> ByRef lpInBuffer As STORAGE_PROPERTY_QUERY, ByVal nInBufferSize As Integer, <[In](), Out()> ByRef lpOutBuffer As STORAGE_DEVICE_DESCRIPTOR, ByVal nOutBufferSize As Integer, ByRef lpBytesReturned As Integer, ByVal lpOverlapped As Integer) As Integer
    Private Const OPEN_EXISTING = 3
    Private Const FILE_SHARE_READ = 1
    Private Const FILE_SHARE_WRITE = 2
    Private Const FILE_SHARE_DELETE = 4
    Private Const IOCTL_STORAGE_QUERY_PROPERTY = &H2D1400
    Private Const PropertyStandardQuery = 0
    Private Const StorageDeviceProperty = 0

    Public Function GetModelNumber() As String
        Return GetSNq(HDINFO.HD_MODEL_NUMBER)
    End Function

    Public Function GetSerialNumber() As String
        Return GetSNq(HDINFO.HD_SERIAL_NUMBER)
    End Function

    ''' <summary>
    ''' Sets the disk number N used in \\.\PhysicalDriveN; the setter stores whatever value it
    ''' receives.
    ''' </summary>
    Public Property CurrentDrive As Integer
        Get
            Return mvarCurrentDrive
        End Get
        Set(value As Integer)
            If value < 0 Or value > 25 Then
            End If
            mvarCurrentDrive = value
        End Set
    End Property

    Private mvarCurrentDrive As Integer

    Public Function GetSNq(ByVal dri As HDINFO) As String
        Dim dwOutBytes As Integer
        ' Opens a new handle on each call, and Using disposes it when the method returns.
        Using disk As SafeFileHandle = OpenDisk(mvarCurrentDrive)
            Dim Query As STORAGE_PROPERTY_QUERY = New STORAGE_PROPERTY_QUERY
            Dim output_buffer As New STORAGE_DEVICE_DESCRIPTOR
            Query.PropertyId = StorageDeviceProperty
            Query.QueryType = PropertyStandardQuery
            Dim value As New System.Text.StringBuilder
            Dim s As String
            s = ""
            ss = ""
            ' A nonzero return means the descriptor was filled; otherwise the builder stays empty.
            If DeviceIoControl(disk, IOCTL_STORAGE_QUERY_PROPERTY, Query, Marshal.SizeOf(Query), output_buffer, Marshal.SizeOf(output_buffer), dwOutBytes, 0) <> 0 Then
                If output_buffer.BusType > 0 Then
                    Select Case output_buffer.BusType
                        ' According to the enum order these are Scsi, Atapi, Ata, RAID, Sas, Sata
                        ' and Nvme. Any other bus type leaves the result empty.
                        Case 1, 2, 3, 8, 10, 11, 17
                            If dri = HDINFO.HD_MODEL_NUMBER Then
                                If output_buffer.ProductIdOffset > 0 Then
                                    ' Measures the fixed header before RawDeviceProperties, which
                                    ' is 36 bytes here, so an offset of 40 maps to array index 4.
                                    Dim i As Integer = Marshal.SizeOf(output_buffer) - output_buffer.RawDeviceProperties.Length
                                    Dim j As Integer = output_buffer.ProductIdOffset - i
                                    ' Appends one ASCII byte at a time until it reaches a zero
                                    ' terminator or j reaches the returned byte count.
                                    While j < dwOutBytes And output_buffer.RawDeviceProperties(j) <> 0
                                        value.Append(System.Text.Encoding.ASCII.GetString(output_buffer.RawDeviceProperties, j, 1))
                                        j += 1
                                    End While
                                End If
                            ElseIf dri = HDINFO.HD_SERIAL_NUMBER Then
                                If output_buffer.SerialNumberOffset > 0 Then
                                    Dim i As Integer = Marshal.SizeOf(output_buffer) - output_buffer.RawDeviceProperties.Length
                                    Dim j As Integer = output_buffer.SerialNumberOffset - i
                                    While j < dwOutBytes And output_buffer.RawDeviceProperties(j) <> 0
                                        value.Append(System.Text.Encoding.ASCII.GetString(output_buffer.RawDeviceProperties, j, 1))
                                        j += 1
                                    End While
                                End If
                            End If
                        Case 4
                        Case 5
                        Case 6
                        Case 7
                        Case 9
                    End Select
                End If
            End If
            ' Trim removes the space padding that drives often put in these fields.
            Return value.ToString.Trim
        End Using
    End Function

    Private Shared Function OpenDisk(ByVal diskNumber As Integer) As SafeFileHandle
        ' A desired access of 0 asks for neither read nor write rights. The handle is used only
        ' for the property query, and it is returned whether or not it is valid.
        Dim diskHandle As SafeFileHandle = CreateFile("\\.\PhysicalDrive" & diskNumber.ToString, CInt(0), FILE_SHARE_READ Or FILE_SHARE_WRITE Or FILE_SHARE_DELETE, IntPtr.Zero, OPEN_EXISTING, CInt(0), IntPtr.Zero)
        If Not diskHandle.IsInvalid Then
            Return diskHandle
        End If
        Return diskHandle
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As SafeFileHandle
    End Function
End Class
