''' <summary>
''' What the control answers a scripting host that asks, through IObjectSafety, whether it may be
''' scripted and initialised: it is safe for both.
''' </summary>
Module basSafeCtl
    Public Structure udtGUID
        Dim Data1 As Integer
        Dim Data2 As Short
        Dim Data3 As Short
        <VBFixedArray(7)> Dim Data4() As Byte

        Public Sub Initialize()
            ReDim Data4(7)
        End Sub
    End Structure

    Public m_fSafeForScripting As Boolean = True
    Public m_fSafeForInitializing As Boolean = True
End Module

''' <summary>
''' The COM interface through which a scripting host asks whether a control is safe to script
''' (option bit 1) and to initialise from persisted data (option bit 2). riid points at the IID
''' asked about.
''' </summary>
<ComImport(), Guid("CB5BDC81-93C1-11CF-8F20-00805F2CD064"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IObjectSafety
    Sub GetInterfaceSafetyOptions(ByVal riid As Integer, ByRef pdwSupportedOptions As Integer, ByRef pdwEnabledOptions As Integer)
    Sub SetInterfaceSafetyOptions(ByVal riid As Integer, ByVal dwOptionsSetMask As Integer, ByVal dwEnabledOptions As Integer)
End Interface
