' Stand-in for the RDPCOMAPILib interop types of the Windows Desktop Sharing viewer, which need
' COM and Windows. Only what frm_Viewer uses; stubs/Viewer/AxRDPViewer.vb implements it.
Namespace RDPCOMAPILib

    Public Enum CHANNEL_PRIORITY
        CHANNEL_PRIORITY_LO = 0
        CHANNEL_PRIORITY_MED = 1
        CHANNEL_PRIORITY_HI = 2
    End Enum

    Public Interface IRDPSRAPIVirtualChannel
        Sub SendData(bstrData As String, lAttendeeId As Integer, ChannelSendFlags As Integer)
    End Interface

    Public Interface IRDPSRAPIVirtualChannelManager
        Function CreateVirtualChannel(bstrChannelName As String, Priority As CHANNEL_PRIORITY, ChannelFlags As Integer) As IRDPSRAPIVirtualChannel
    End Interface

End Namespace
