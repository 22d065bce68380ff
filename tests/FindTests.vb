<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test talks to in-process unit stand-ins, reached at the loopback broadcast address that App.config names.
Public Class FindTests
    Implements IDisposable

    Private ReadOnly unit As New CentroUnit.Unit("1.144", "00:1A:2B:3C:4D:5E", "192.168.1.20", "255.255.255.0", "192.168.1.77")
    Private ReadOnly f As New frmFind
    ' a reply from a 54.34 unit at 10.0.0.5
    Private ReadOnly reply As Byte() = {2, 26, 1, 2, 54, 34, 2, 6, 0, 1, 2, 3, 4, 5, 3, 4, 10, 0, 0, 5, 4, 4, 255, 255, 0, 0}

    Public Sub New()
        ' Serve blocks on each receive, so it runs on a background thread that cannot keep the
        ' test process alive.
        Call New Threading.Thread(AddressOf unit.Serve) With {.IsBackground = True}.Start()
        Dim handle As IntPtr = f.lstResults.Handle ' the list keeps a selection once its handle exists, as in the shown window
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the socket makes the blocked receive throw, which Serve catches to end its loop.
        unit.Close()
        f.Dispose()
    End Sub

    ' raises a control's event as a user's action does, through the form's Handles clauses
    Private Shared Sub Raise(ByVal c As Control, ByVal onEvent As String)
        ' OnClick and OnDoubleClick are protected on Control, so reflection is needed to call
        ' them, and they fire the event the form's handlers listen to.
        GetType(Control).GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Function Column(ByVal i As Integer) As String()
        Return f.lstResults.Items.Cast(Of ListViewItem).Select(Function(li) li.SubItems(i).Text).ToArray()
    End Function

    ''' <summary>
    ''' Every caption is blanked first, so the assertion can only pass if SetFormLanguage wrote the
    ''' text.
    ''' </summary>
    <Fact>
    Public Sub SetFormLanguageShowsTheStringTable()
        f.Text = "" : f.Label2.Text = "" : f.Label9.Text = "" : f.btnConnect.Text = ""
        f.ColumnHeader1.Text = "" : f.ColumnHeader2.Text = "" : f.ColumnHeader3.Text = ""
        f.SetFormLanguage()
        Assert.Equal({"Network Search", "Searching Network...", "Centro-C units found on network:", "IP Address", "Subnet Mask", "MAC Address", "Connect"},
                     {f.Text, f.Label2.Text, f.Label9.Text, f.ColumnHeader1.Text, f.ColumnHeader2.Text, f.ColumnHeader3.Text, f.btnConnect.Text})
    End Sub

    <Fact>
    Public Sub SearchListsEachUnit()
        ' Both units bind port 31001 with ReuseAddress, so one broadcast search reaches each of
        ' them.
        Dim other As New CentroUnit.Unit("54.34", "00:1A:2B:3C:4D:5F", "192.168.1.21", "255.255.255.0", "192.168.1.78")
        Call New Threading.Thread(AddressOf other.Serve) With {.IsBackground = True}.Start()
        f.SearchForDevices()
        other.Close()
        Dim row = f.lstResults.Items.Cast(Of ListViewItem).Single(Function(li) li.Text = "Centro-C")
        Assert.Equal({"Centro-C", "192.168.1.20", "255.255.255.0", "00:1A:2B:3C:4D:5E"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        ' Sorted because the order in which the two replies arrive is not fixed.
        Assert.Equal({"192.168.1.20", "192.168.1.21"}, Column(1).OrderBy(Function(ip) ip))
        Assert.True(f.lstResults.Items(0).Selected)
        Assert.Equal(Color.LightBlue, f.lstResults.Items(0).SubItems(3).BackColor)
    End Sub

    <Fact>
    Public Sub ConnectHandsOnTheSelectedAddress()
        f.SearchForDevices()
        ' After a click, the form is expected to record the selected row's address and dispose
        ' itself.
        Raise(f.btnConnect, "OnClick")
        Assert.Equal("192.168.1.20", f.SelectedIPAddress)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub SetToDhcpListsTheDhcpAddress()
        f.SearchForDevices()
        Raise(f.Button1, "OnClick")
        Assert.Equal({"192.168.1.77"}, Column(1))
    End Sub

    <Fact>
    Public Sub InterpretResponseListsOnlyKnownUnits()
        ' A first byte of 1 is not the reply type 2, and the code 9.34 is not a known unit, so
        ' neither may add a row.
        Dim notReply = CType(reply.Clone(), Byte()) : notReply(0) = 1
        Dim unknown = CType(reply.Clone(), Byte()) : unknown(4) = 9
        f.InterpretResponse(notReply)
        f.InterpretResponse(unknown)
        Assert.Empty(f.lstResults.Items)
        f.InterpretResponse(reply)
        ' Code 54.34 lists as "Centro-CM", and the six MAC bytes show as colon-separated two-digit
        ' hex.
        Assert.Equal({"Centro-CM"}, Column(0))
        Assert.Equal({"00:01:02:03:04:05"}, Column(3))
    End Sub

    ' two rows, the second at 10.0.0.6 and selected alone
    Private Sub SelectTheSecondOfTwo()
        f.InterpretResponse(reply)
        ' Byte 19 is the last byte of the IP field (10,0,0,5 at bytes 16 to 19), so the second
        ' reply comes from 10.0.0.6.
        reply(19) = 6
        f.InterpretResponse(reply)
        ' The first listed row can come out selected, as the search test shows, so it is cleared
        ' to leave the second selected alone.
        f.lstResults.Items(0).Selected = False
        f.lstResults.Items(1).Selected = True
    End Sub

    <Fact>
    Public Sub DoubleClickHandsOnTheSelectedAddress()
        SelectTheSecondOfTwo()
        Raise(f.lstResults, "OnDoubleClick")
        Assert.Equal("10.0.0.6", f.SelectedIPAddress)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub HighlightFollowsTheSelection()
        SelectTheSecondOfTwo()
        ' The unselected row keeps the list's own back colour; only the selected row turns
        ' LightBlue.
        Assert.Equal({f.lstResults.BackColor, Color.LightBlue}, f.lstResults.Items.Cast(Of ListViewItem).Select(Function(li) li.SubItems(1).BackColor))
    End Sub
End Class
