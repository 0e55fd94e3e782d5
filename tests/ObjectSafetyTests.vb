''' <summary>
''' The control's answers to a scripting host that asks through IObjectSafety. riid is a 32-bit
''' pointer, so each IID is placed in a page mapped below 2 GB.
''' </summary>
Public Class ObjectSafetyTests
    ''' <summary>
    ''' Linux mmap from libc. A pointer to an IID must fit in the Integer riid.
    ''' </summary>
    <DllImport("libc")>
    Private Shared Function mmap(ByVal address As IntPtr, ByVal length As UIntPtr, ByVal protection As Integer, ByVal flags As Integer, ByVal file As Integer, ByVal offset As IntPtr) As IntPtr
    End Function

    Private Shared ReadOnly Page As IntPtr = MapLowPage()

    ''' <summary>
    ''' Each hint is tried in turn. The kernel may map elsewhere, or return -1 on failure, so only a
    ''' positive address below 2 GB is kept.
    ''' </summary>
    Private Shared Function MapLowPage() As IntPtr
        ' PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS, at the first free low hint address.
        For hint As Long = &H10000000L To &H70000000L Step &H8000000L
            Dim mapped As IntPtr = mmap(New IntPtr(hint), New UIntPtr(4096UI), 3, &H22, -1, IntPtr.Zero)
            If mapped.ToInt64() > 0 AndAlso mapped.ToInt64() < &H80000000L Then Return mapped
        Next
        Throw New InvalidOperationException("No page below 2 GB could be mapped.")
    End Function

    Private Shared Function PlaceIID(ByVal iid As String) As Integer
        ' Guid.ToByteArray gives the in-memory layout that udtGUID describes. Each call overwrites
        ' the one shared page, so only the latest IID is valid.
        Marshal.Copy(New Guid(iid).ToByteArray(), 0, Page, 16)
        Return Page.ToInt32()
    End Function

    ''' <summary>
    ''' These are IDispatch, asked about for scripting (bit 1), and IPersistPropertyBag, asked about
    ''' for initialising (bit 2).
    ''' </summary>
    <Theory>
    <InlineData("{00020400-0000-0000-C000-000000000046}", 1)>
    <InlineData("{37D84F60-42CB-11CE-8135-00AA004BB851}", 2)>
    Public Sub AKnownInterfaceIsSafeForItsOwnBitOnly(ByVal iid As String, ByVal bit As Integer)
        Dim safety As IObjectSafety = New LFFolderBrowserCtrl
        Dim riid As Integer = PlaceIID(iid)
        Dim supported, enabled As Integer
        safety.GetInterfaceSafetyOptions(riid, supported, enabled)
        ' Both bits are supported, but only the interface's own bit is enabled. Setting that bit
        ' succeeds, and asking for the other bit throws.
        Assert.Equal({3, bit}, {supported, enabled})
        safety.SetInterfaceSafetyOptions(riid, bit, bit)
        Assert.ThrowsAny(Of Exception)(Sub() safety.SetInterfaceSafetyOptions(riid, 3, 3 - bit))
    End Sub

    <Fact>
    Public Sub NoInterfaceChangesNothingAndAnUnknownOneIsRefused()
        Dim safety As IObjectSafety = New LFFolderBrowserCtrl
        Dim supported As Integer
        Dim enabled As Integer = 7
        ' A null riid leaves enabled at the caller's 7, and the set call does not throw.
        ' IUnknown's IID is refused by both calls.
        safety.GetInterfaceSafetyOptions(0, supported, enabled)
        Assert.Equal({3, 7}, {supported, enabled})
        safety.SetInterfaceSafetyOptions(0, 3, 3)

        Dim riid As Integer = PlaceIID("{00000000-0000-0000-C000-000000000046}")
        Assert.ThrowsAny(Of Exception)(Sub() safety.GetInterfaceSafetyOptions(riid, supported, enabled))
        Assert.ThrowsAny(Of Exception)(Sub() safety.SetInterfaceSafetyOptions(riid, 1, 1))
    End Sub
End Class
