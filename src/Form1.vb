' This form drives a DeviceNet interface through native functions exported by INC_DNET.dll. The
' first Configure or Open click allocates the AccessPoint buffer and loads the driver. After that,
' the handlers share InterfaceConfiguration and InterfaceHandle. Configure fills the configuration
' and shows the driver's hardware window. Open passes the configuration to OpenInterface, which
' returns the handle that the scan, read and close handlers then use as it stands. The intended
' order is configure, open, start scan, read the serial number, stop the scan and close.
Option Strict On

Public Class Form1

    Const NETWORK_INTERFACE_INC_USB1770 As Integer = 1

    ''' <summary>
    ''' Sequential layout with Pack 1 keeps the fields in declaration order with no padding, so the
    ''' layout matches the native structure that the driver reads and writes by reference.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Structure INTERFACE_CONFIGURATION
        Dim Network_Interface_Type As Integer
        Dim Port As Integer
        Dim Irq As Integer
        Dim ComPort As Integer
        Dim ComBaud As Integer
        Dim SubType As Integer
        Dim Number As Integer
        Dim Reserved0 As Integer
        Dim Reserved1 As Integer
        Dim Reserved2 As Integer
        Dim Reserved3 As Integer
        ''' <summary>
        ''' ByValArray with SizeConst 256 marshals the array inline as 256 bytes. The array must
        ''' exist with 256 elements before the structure is passed, so both driver-loading paths
        ''' ReDim it to indexes 0 through 255.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=256)> Public AccessPoint() As Byte
    End Structure

    ''' <summary>
    ''' There are fourteen packed Short fields, so the structure is 28 bytes. It is passed by
    ''' reference to AddToScanlist.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Structure NODE_CONNECTION_INFO

        'For EXPLICIT send/recv connection
        Dim Explicit_Produce_Size As Short
        Dim Explicit_Consume_Size As Short
        Dim Explicit_Interval As Short
        Dim Explicit_EPR As Short


        'For POLL
        Dim Poll_Produce_Size As Short
        Dim Poll_Consume_Size As Short
        Dim Poll_Interval As Short
        Dim Poll_EPR As Short


        'For COS/CYCLIC send/recv connection
        Dim COSCyclic_Produce_Size As Short
        Dim COSCyclic_Interval As Short
        Dim COSCyclic_ProductionInhibit As Short
        Dim AckTimeout As Short


        'For STROBE
        Dim Strobe_EPR As Short
        Dim Strobe_Produce_Size As Short

    End Structure

    Dim InterfaceConfiguration As New INTERFACE_CONFIGURATION
    Dim InterfaceHandle As Integer
    ''' <summary>
    ''' This flag holds LoadDriver's result. If loading fails, the next click loads the driver again
    ''' and re-allocates AccessPoint, which discards any bytes set before.
    ''' </summary>
    Dim bDriverLoaded As Boolean

#Region " DNET Driver Calls "
    Private Declare Function LoadDriver Lib "INC_DNET.dll" () As Boolean
    Private Declare Function OpenInterface Lib "INC_DNET.dll" (ByRef DNETHandle As Integer, ByRef InterfaceConfiguration As INTERFACE_CONFIGURATION) As Boolean
    Private Declare Function SetBaud Lib "INC_DNET.dll" (ByVal DNETHandle As Integer, ByVal Baud As Integer) As Boolean
    Private Declare Function SetOnline Lib "INC_DNET.dll" (ByVal DNETHandle As Integer, ByVal State As Boolean) As Boolean
    Private Declare Function SetMacID Lib "INC_DNET.dll" (ByVal DNETHandle As Integer, ByVal MacId As Byte) As Boolean
    Private Declare Function SetExplicitActive Lib "INC_DNET.dll" (ByVal DNETHandle As Integer, ByVal State As Boolean) As Boolean
    Private Declare Function SetPollActive Lib "INC_DNET.dll" (ByVal DNETHandle As Integer, ByVal State As Boolean) As Boolean
    Private Declare Function SetStrobeActive Lib "INC_DNET.dll" (ByVal DNETHandle As Integer, ByVal State As Boolean) As Boolean
    Private Declare Function AddToScanlist Lib "INC_DNET.dll" (ByVal DNETHandle As Integer, ByVal Node As Byte, ByVal ConnType As Byte, ByRef ConnInfo As NODE_CONNECTION_INFO) As Boolean
    Private Declare Function StartScan Lib "INC_DNET.dll" (ByVal DNETHandle As Integer) As Boolean
    Private Declare Function StopScan Lib "INC_DNET.dll" (ByVal DNETHandle As Integer) As Boolean
    Private Declare Function HardwareConfigurationWindow Lib "INC_DNET.dll" (ByRef InterfaceConfiguration As INTERFACE_CONFIGURATION) As Boolean
    Private Declare Function VersionInformationWindow Lib "INC_DNET.dll" (ByVal DNETHandle As Integer) As Boolean
    Private Declare Function CloseInterface Lib "INC_DNET.dll" (ByVal DNETHandle As Integer) As Boolean
    Private Declare Function GetAttribute Lib "INC_DNET.dll" (ByVal DNETHandle As Integer, ByVal Node As Byte, ByVal cClass As Short, ByVal Instance As Short, ByVal Attribute As Short, ByRef GetSize As Short, ByRef Data As Byte) As Boolean

#End Region

    Private Sub ButtonOpenInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenInterface.Click
        Dim Success As Boolean
        Dim ErrCode As Integer
        If Not bDriverLoaded Then
            'Set size based on AccessPoint
            'For this program it is 256 bytes long however you should
            'allocate based on how big your AccessPoint is configured to be.
            ReDim InterfaceConfiguration.AccessPoint(255)
            bDriverLoaded = LoadDriver()
        End If
        ' OpenInterface receives InterfaceHandle by reference and writes the new handle into it.
        Success = OpenInterface(InterfaceHandle, InterfaceConfiguration)
        ' Each step runs only if the one before it succeeded: 125000 baud, then MAC ID 1, then
        ' online. A failure stops the chain but does not undo the steps already done.
        If Success Then
            'Set Baud
            Success = SetBaud(InterfaceHandle, 125000) '125k baud

            'Set Mac ID
            If Success Then Success = SetMacID(InterfaceHandle, 1)

            If Success Then Success = SetOnline(InterfaceHandle, True) 'online
        Else
            ' A VB Declare records the native last error, so this holds the error code from the
            ' failed OpenInterface call.
            ErrCode = Err.LastDllError
        End If
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloseInterface.Click
        CloseInterface(InterfaceHandle)
    End Sub

    Private Sub ButtonConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfigure.Click
        If Not bDriverLoaded Then
            ReDim InterfaceConfiguration.AccessPoint(255)
            bDriverLoaded = LoadDriver()
        End If

        'This sample uses USB-IC for the examples.
        InterfaceConfiguration.Network_Interface_Type = NETWORK_INTERFACE_INC_USB1770
        ' These bytes are the ASCII characters of "456", followed by a zero terminator byte.
        InterfaceConfiguration.AccessPoint(0) = Asc("4") 'In this sample Access point is 456.
        InterfaceConfiguration.AccessPoint(1) = Asc("5")
        InterfaceConfiguration.AccessPoint(2) = Asc("6")
        InterfaceConfiguration.AccessPoint(3) = 0

        ' The configuration is passed by reference, so the window can change it before Open uses
        ' it.
        HardwareConfigurationWindow(InterfaceConfiguration)
    End Sub

    Private Sub ButtonStartScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStartScan.Click
        Dim Success As Boolean
        ' New zero-initialises the structure, so the poll, COS/cyclic and strobe fields stay 0 and
        ' only the explicit settings below are sent.
        Dim NodeInfo As New NODE_CONNECTION_INFO

        'Define the Nodes connecting Explicit settings
        NodeInfo.Explicit_Consume_Size = 32    '32 byte read size
        NodeInfo.Explicit_Produce_Size = 32    '32 byte write size
        NodeInfo.Explicit_Interval = 1000      '1000 rpi for explicit connection
        NodeInfo.Explicit_EPR = 2500           '2500ms expected packet rate

        'Add Node to Scanlist (blind scan)
        Success = AddToScanlist(InterfaceHandle, 2, 1, NodeInfo)

        'Start Scan
        Success = StartScan(InterfaceHandle)
    End Sub

    Private Sub ButtonStopScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStopScan.Click
        StopScan(InterfaceHandle)
    End Sub

    Private Sub ButtonReadSerial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReadSerial.Click
        Dim Success As Boolean
        ' The bounds 0 to 32 give 33 bytes. Passing GetData(0) by reference hands the driver the
        ' address of the first element, and the driver can fill the following bytes of the same
        ' array.
        Dim GetData(32) As Byte
        Dim GetSize As Short
        Dim SerialNumber As Long

        ' This reads attribute 6 of class 1, instance 1 from node 2. GetSize receives the number
        ' of bytes returned.
        Success = GetAttribute(InterfaceHandle, _
                               2, _
                               1, _
                               1, _
                               6, _
                               GetSize, _
                               GetData(0))
        If Success Then
            ' The bytes are combined little-endian. For example, bytes 0..3 = 120, 86, 52, 18 give
            ' 18*16777216 + 52*65536 + 86*256 + 120 = 305419896. CLng is needed here because
            ' 255*16777216 overflows Integer. The lower terms stay below Integer's limit.
            SerialNumber = CLng(GetData(3)) * 16777216 'multiply by 2^24
            SerialNumber = SerialNumber + GetData(2) * 65536     'multiply by 2^16
            SerialNumber = SerialNumber + GetData(1) * 256       'multiply by 2^8
            SerialNumber = SerialNumber + GetData(0) * 1         'multiply by 2^0

            ' The serial number is shown in decimal.
            TextBoxSerial.Text = CStr(SerialNumber)
        End If

    End Sub

End Class
