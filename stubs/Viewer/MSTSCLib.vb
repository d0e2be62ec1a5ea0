' Stand-in for the MSTSCLib interop type that frm_Viewer names, which needs COM and Windows.
' Nothing implements it here: its one caller is not wired.
Namespace MSTSCLib

    Public Interface IMsRdpClientNonScriptable
        Sub SendKeys(numKeys As Integer, ByRef pbArrayKeyUp As Boolean, ByRef plKeyData As Integer)
    End Interface

End Namespace
