Imports System.Windows.Forms
Imports System.Net
Imports System.Net.Sockets
Imports System.Text


''' <summary>
''' A Windows form that discovers networked devices over UDP, lists them, and returns the chosen
''' device's IP address. On first activation it sets localized captions and runs SearchForDevices.
''' That method sends a request to the DeviceAddress setting on port 31001 and collects replies on
''' port 31002. Each reply goes to InterpretResponse, which parses the reply, adds recognised
''' devices to lstResults and calls ClickedOnList to repaint the highlight. Connect or a
''' double-click copies the selected row's IP column into SelectedIPAddress and closes the form.
''' Button1 sends a different request to the device, then clears the list and searches again.
''' </summary>
Public Class frmFind
    ''' <summary>
    ''' Makes Activated do its work only once, because the event fires again each time the form
    ''' regains focus.
    ''' </summary>
    Private FirstTime As Boolean = True

    ''' <summary>
    ''' Stays empty unless Connect or a double-click stores the selected row's IP column before the
    ''' form closes.
    ''' </summary>
    Public SelectedIPAddress As String = ""

    ''' <summary>
    ''' The socket is bound and joined to the multicast group before the request is sent, so replies
    ''' that arrive at once are not missed.
    ''' </summary>
    Public Sub SearchForDevices()
        Dim s As Socket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        Dim ip As New IPEndPoint(IPAddress.Any, 31002)
        ' Lets this socket share port 31002, which Button1_Click binds again later.
        s.ExclusiveAddressUse = False
        s.Bind(ip)

        Dim address As IPAddress = IPAddress.Parse("225.12.13.14")
        s.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.AddMembership, New MulticastOption(address, IPAddress.Any))

        ' The first byte is the command code, 1 here; replies that InterpretResponse accepts start
        ' with 2.
        Dim tosend(3) As Byte
        tosend(0) = 1
        tosend(1) = 0
        tosend(2) = 255
        tosend(3) = 255
        Dim udpC As New UdpClient()
        udpC.EnableBroadcast = True
        Try
            'always send it to the server at the DeviceAddress setting, port 31001... 
            'Will receive at the port defined in the ip endpoint (in this case, 31002)
            udpC.Send(tosend, tosend.Length, ConfigurationManager.AppSettings("DeviceAddress"), 31001)
        Catch ex As Exception
            ' A failed send is reported but not fatal; the receive loop below then just times out
            ' with no replies.
            MessageBox.Show(ex.Message, rm.GetString("StringERROR"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        udpC.Close()

        'receive the replies until none comes within the timeout
        Dim retdata(1024) As Byte
        ' The timeout is in milliseconds. When no datagram arrives within it, Receive throws, and
        ' the empty Catch ends the loop normally.
        s.ReceiveTimeout = 10
        Try
            Do
                ' The buffer is reused for every reply without being cleared, so bytes from a
                ' longer earlier reply can remain past the end of a shorter one.
                s.Receive(retdata)
                InterpretResponse(retdata)
            Loop
        Catch ex As Exception
        End Try

        s.Close()
        s.Dispose()


        ' No recognised device after the timeout shows an error and closes the form, leaving
        ' SelectedIPAddress empty.
        If lstResults.Items.Count = 0 Then
            MessageBox.Show(rm.GetString("String9"), rm.GetString("StringERROR"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub frmFind_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If FirstTime = True Then
            FirstTime = False
            SetFormLanguage()
            SearchForDevices()
        End If
    End Sub

    Public Sub InterpretResponse(ByVal b() As Byte)
        ' Only replies whose first byte is 2 are parsed. Anything else is ignored, and
        ' ClickedOnList is not called either.
        If b(0) <> 2 Then Exit Sub


        Dim replyLength As Integer = b(1)
        Dim current As Integer = 2
        Dim doneparsing As Boolean = False

        Dim MACAddress As String = ""
        Dim IP As String = ""
        Dim subnet As String = ""
        Dim description As String = ""
        Do While doneparsing = False

            Dim length As Integer

            ' Tags other than 1 to 4 match no case, but their value bytes are still skipped by the
            ' step below.
            Select Case b(current)
                Case 1  'Device code
                    length = b(current + 1)
                    For aa = 1 To length

                        If description <> "" Then
                            description += "."

                        End If
                        description += b(current + aa + 1).ToString
                    Next

                Case 2  'MAC Address
                    length = b(current + 1)
                    For aa = 1 To length
                        If MACAddress <> "" Then
                            MACAddress += ":"

                        End If
                        ' The MAC bytes become two-digit hex joined by colons, so 0 and 26 give
                        ' "00:1A".
                        MACAddress += b(current + aa + 1).ToString("X2")
                    Next
                Case 3  'IP
                    length = b(current + 1)
                    For aa = 1 To length
                        If IP <> "" Then
                            IP += "."

                        End If
                        IP += b(current + aa + 1).ToString
                    Next
                Case 4  'Subnet Mask
                    length = b(current + 1)
                    For aa = 1 To length
                        If subnet <> "" Then
                            subnet += "."

                        End If
                        subnet += b(current + aa + 1).ToString
                    Next
            End Select

            ' This moves past the tag byte, the length byte and the value bytes.
            current += b(current + 1) + 2

            ' The stop test compares against the absolute index in the buffer, so the length in
            ' byte 1 counts the two header bytes as well.
            If current >= replyLength Then
                doneparsing = True
            End If
        Loop

        Dim NewType As String = ""
        ' The device code bytes are joined as dotted decimal, so bytes 1 and 144 give "1.144".
        ' Only two codes map to a type name, and replies with any other code are not listed.
        If description = "1.144" Then NewType = "Centro-C"
        If description = "54.34" Then NewType = "Centro-CM"

        If NewType <> "" Then
            ' The row gets three subitems: 1 is the IP, 2 the subnet and 3 the MAC. ClickedOnList
            ' and the Connect handlers rely on these indexes.
            Dim lvi As New ListViewItem()
            lvi.SubItems.Add(New ListViewItem.ListViewSubItem)
            lvi.SubItems.Add(New ListViewItem.ListViewSubItem)
            lvi.SubItems.Add(New ListViewItem.ListViewSubItem)
            lvi.Text = NewType
            lvi.SubItems(1).Text = IP
            lvi.SubItems(2).Text = subnet
            lvi.SubItems(3).Text = MACAddress
            lstResults.Items.Add(lvi)
            ' The first row is reselected after every addition, so one row is always highlighted.
            lstResults.Items(0).Selected = True
        End If

        ClickedOnList()

    End Sub

    Public Sub SetFormLanguage()
        Me.Text = rm.GetString("String2")

        Label2.Text = rm.GetString("String3")
        Label9.Text = rm.GetString("String4")
        ColumnHeader1.Text = rm.GetString("String5")
        ColumnHeader2.Text = rm.GetString("String6")
        ColumnHeader3.Text = rm.GetString("String7")
        btnConnect.Text = rm.GetString("String8")
    End Sub

    Private Sub frmFind_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The highlight is painted by hand. Every row is first reset to the list's own colors, then
    ''' only the selected row is painted light blue. This keeps the highlight visible even when the
    ''' list does not have focus.
    ''' </summary>
    Public Sub ClickedOnList()
        If lstResults.Items.Count = 0 Then Exit Sub

        For a = 0 To lstResults.Items.Count - 1
            Dim li As ListViewItem = lstResults.Items(a)

            li.BackColor = lstResults.BackColor
            li.ForeColor = lstResults.ForeColor

            li.SubItems(0).BackColor = lstResults.BackColor
            li.SubItems(0).ForeColor = lstResults.ForeColor

            li.SubItems(1).BackColor = lstResults.BackColor
            li.SubItems(1).ForeColor = lstResults.ForeColor

            li.SubItems(2).BackColor = lstResults.BackColor
            li.SubItems(2).ForeColor = lstResults.ForeColor

            li.SubItems(3).BackColor = lstResults.BackColor
            li.SubItems(3).ForeColor = lstResults.ForeColor


        Next
        ' While the selection is changing there can be a moment with nothing selected, so only the
        ' reset is applied.
        If lstResults.SelectedItems.Count = 0 Then Exit Sub

        Dim si As ListViewItem = lstResults.SelectedItems(0)
        si.BackColor = Color.LightBlue
        si.ForeColor = Color.Black

        si.SubItems(0).BackColor = Color.LightBlue
        si.SubItems(0).ForeColor = Color.Black

        si.SubItems(1).BackColor = Color.LightBlue
        si.SubItems(1).ForeColor = Color.Black

        si.SubItems(2).BackColor = Color.LightBlue
        si.SubItems(2).ForeColor = Color.Black

        si.SubItems(3).BackColor = Color.LightBlue
        si.SubItems(3).ForeColor = Color.Black
    End Sub


    ''' <summary>
    ''' Both checks stop a click with no selected row from failing on SelectedItems(0).
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        If lstResults.Items.Count = 0 Then Exit Sub
        If lstResults.SelectedItems.Count = 0 Then Exit Sub

        SelectedIPAddress = lstResults.SelectedItems(0).SubItems(1).Text
        Me.Close()
    End Sub

    Private Sub lstResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResults.DoubleClick
        If lstResults.Items.Count = 0 Then Exit Sub

        SelectedIPAddress = lstResults.SelectedItems(0).SubItems(1).Text
        Me.Close()
    End Sub

    Private Sub lstResults_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstResults.SelectedIndexChanged
        ClickedOnList()
    End Sub

    ''' <summary>
    ''' The code comment says this switches the selected device to DHCP. The request below is sent
    ''' to the DeviceAddress setting, not to the selected row's IP.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If lstResults.Items.Count = 0 Then Exit Sub
        If lstResults.SelectedItems.Count = 0 Then Exit Sub


        'change selected device to use DHCP
        Dim s As Socket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        Dim ip As New IPEndPoint(IPAddress.Any, 31002)
        s.ExclusiveAddressUse = False
        s.Bind(ip)

        Dim address As IPAddress = IPAddress.Parse("225.12.13.14")
        s.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.AddMembership, New MulticastOption(address, IPAddress.Any))

        Dim tosend(3) As Byte
        ' Command code 3. Only one reply is read, within the same 10 millisecond timeout.
        tosend(0) = 3
        tosend(1) = 0
        tosend(2) = 255
        tosend(3) = 255
        Dim udpC As New UdpClient()
        udpC.EnableBroadcast = True
        Try
            udpC.Send(tosend, tosend.Length, ConfigurationManager.AppSettings("DeviceAddress"), 31001)
        Catch ex As Exception
            MessageBox.Show(ex.Message, rm.GetString("StringERROR"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        udpC.Close()

        'receive the reply
        Dim retdata(1024) As Byte

        s.ReceiveTimeout = 10
        Try
            s.Receive(retdata)
            InterpretResponse(retdata)
        Catch ex As Exception
        End Try


        s.Close()
        s.Dispose()

        ' The list is cleared before searching again. Without this, SearchForDevices would add the
        ' devices again as duplicates.
        lstResults.Items.Clear()
        SearchForDevices()
    End Sub
End Class
