''' <summary>
''' Lets an operator pick a flower announcement, set its colour and broadcast it once. Picking a
''' list entry copies the template into txtPointSend, and each colour option rewrites the colour
''' word in that text and stores the lowercase colour in its Tag. The send handler reads that Tag as
''' the point type. It checks that the client is online, that no point is already showing and that
''' the text is long enough. It then requests a gate from the web endpoint with a random secret, and
''' on an "ok" reply sends a WALLOPS line.
''' </summary>
Public Class adminsendflowerfrm

    ''' <summary>
    ''' The first Replace fills the " &lt;color&gt; " placeholder and the rest swap any colour
    ''' already inserted, so changing options repeatedly moves the word: "A &lt;color&gt; flower"
    ''' becomes "A Green flower" with Green, then "A Blue flower" with Blue. A match needs a space
    ''' on both sides.
    ''' </summary>
    Private Sub AddColorPointToText()

        Dim strColor As String = ""

        If optionRed.Checked = True Then
            strColor = "Red"
        ElseIf optionGreen.Checked = True Then
            strColor = "Green"
        ElseIf optionBlue.Checked = True Then
            strColor = "Blue"
        ElseIf optionPurple.Checked = True Then
            strColor = "Purple"
        ElseIf optionYellow.Checked = True Then
            strColor = "Yellow"
        End If

        txtPointSend.Text = txtPointSend.Text.Replace(" <color> ", " " & strColor & " ")
        txtPointSend.Text = txtPointSend.Text.Replace(" Red ", " " & strColor & " ")
        txtPointSend.Text = txtPointSend.Text.Replace(" Green ", " " & strColor & " ")
        txtPointSend.Text = txtPointSend.Text.Replace(" Blue ", " " & strColor & " ")
        txtPointSend.Text = txtPointSend.Text.Replace(" Purple ", " " & strColor & " ")
        txtPointSend.Text = txtPointSend.Text.Replace(" Yellow ", " " & strColor & " ")

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        ' Clearing the selection also raises this event with no item, so nothing is copied then.
        If Not ListBox1.SelectedItems.Count = 0 Then
            txtPointSend.Text = ListBox1.SelectedItem.ToString

            AddColorPointToText()
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged runs when the option is checked and when it is unchecked, and it sets the Tag
    ''' to this colour either way.
    ''' </summary>
    Private Sub optionGreen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionGreen.CheckedChanged
        AddColorPointToText()

        txtPointSend.Tag = "green"
    End Sub

    Private Sub optionRed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionRed.CheckedChanged
        AddColorPointToText()

        txtPointSend.Tag = "red"
    End Sub

    Private Sub optionBlue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionBlue.CheckedChanged
        AddColorPointToText()

        txtPointSend.Tag = "blue"
    End Sub

    Private Sub optionPurple_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionPurple.CheckedChanged
        AddColorPointToText()

        txtPointSend.Tag = "purple"
    End Sub

    Private Sub optionYellow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionYellow.CheckedChanged
        AddColorPointToText()

        txtPointSend.Tag = "yellow"
    End Sub

    Private Sub adminsendflowerfrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ListBox1.Items.Add("A <color> flower has been spotted near the ocean!")

        ListBox1.Items.Add("A <color> flower has appeared from the jungle!")

        ListBox1.Items.Add("In the distance, a <color> flower is headed towards you at a rapid speed!")

        ListBox1.Items.Add("A small, cute <color> flower stands there and stares at you.")

        ListBox1.Items.Add("Out of nowhere, a <color> flower shows up and stands beside you.")

        ListBox1.Items.Add("A wild <color> flower has appeared near the hilltop!")

        ' The Tag starts as "red" so a send before any option change still has a point type.
        txtPointSend.Tag = "red"
    End Sub

    ''' <summary>
    ''' Only the first character changes, so "red" becomes "Red". Null or empty input is returned
    ''' unchanged.
    ''' </summary>
    Function UppercaseFirstLetter(ByVal val As String) As String
        ' Test for nothing or empty.
        If String.IsNullOrEmpty(val) Then
            Return val
        End If

        ' Uppercase the first character.
        Dim array() As Char = val.ToCharArray

        array(0) = Char.ToUpper(array(0))
        Return New String(array)
    End Function

    Private Async Sub btnSendPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendPoint.Click

        Try

            ' Exit Try still runs the Finally block, so every early exit removes the headers.
            If Not Verify_Hikari_Online() Then Exit Try
            If mdifrm.Splitter_Flower_Area.Visible = True Then

                MsgBox("An existing point has already been sent!", MsgBoxStyle.Information, "Already sent!")
                Exit Try
            End If

            If String.IsNullOrWhiteSpace(txtPointSend.Text) Then
                Exit Try
            End If

            Dim strPointType As String = CStr(txtPointSend.Tag)

            Dim strPointTrigger As String = UppercaseFirstLetter(strPointType)

            Dim strMsg As String = txtPointSend.Text


            ' The length is measured on the text as typed, spaces included.
            If strMsg.Length < 30 Then
                MessageBox.Show("Message is too short!", "Woops", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Try
            End If

            strMsg = strMsg.Replace(";", "_")
            strMsg = strMsg.Replace(" ", "_")

            ' The same secret goes to the endpoint query and into the broadcast line.
            Dim strSecPass As String = CStr(GenerateRandomNumber(100000, 600000))

            Dim uriRes As New Uri("https://portal.example/app4/membership.ashx?action=flower-throw&color=" & strPointType & "&secret=" & strSecPass)

            Dim responseString As String = Await ASPClient.GetStringAsync(uriRes)

            ' A broadcast happens only when the reply begins with "ok". The button is then
            ' disabled, so the form sends once.
            If responseString.StartsWith("ok") Then
                ' With Tag "red" the line reads "WALLOPS Red;<text>;<secret>", using the original
                ' text rather than the underscored copy.
                Await HikariClient.SendRawText("WALLOPS " & strPointTrigger & ";" & txtPointSend.Text & ";" & strSecPass)
                btnSendPoint.Text = "Sent"
                btnSendPoint.Enabled = False
            Else
                MessageBox.Show("Invalid gate opening (" & responseString & "). Try again later.", "Error #85271", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            MessageBox.Show("Error sending a flower (" & ex.Message & ")", "Error #2817", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Both default headers are removed from the shared client on success, failure and
            ' early exit alike.
            ASPClient.DefaultRequestHeaders.Remove("Secret")

            ASPClient.DefaultRequestHeaders.Remove("Color")
        End Try

    End Sub

End Class
