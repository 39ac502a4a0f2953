' Lets the user pick an XML file, then writes a modified copy beside it whose name carries an
' "_UPDATED" suffix, passing the transmitter account and rep ID text fields to ModifyXmlFile. The
' update handler validates the path and asks before overwriting an existing output. It retries
' ModifyXmlFile with a user-typed country code whenever that call reports the missing-country
' message. Two link labels open web pages through the shell via a shared helper that reports
' launch failures in a message box.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml

Public Class UpdateXMLForm


    ''' <summary>
    ''' Only a confirmed dialog changes txtOriginalFile; cancelling keeps any earlier path.
    ''' </summary>
    Private Sub btnSelectFile_Click(sender As Object, e As EventArgs) Handles btnSelectFile.Click
        Dim openFileDialog As New OpenFileDialog()
        openFileDialog.Filter = "XML Files (*.xml)|*.xml|All Files (*.*)|*.*"
        openFileDialog.Title = "Select an XML File"

        If openFileDialog.ShowDialog() = DialogResult.OK Then
            txtOriginalFile.Text = openFileDialog.FileName
        End If
    End Sub

    Private Sub btnUpdateXML_Click(sender As Object, e As EventArgs) Handles btnUpdateXML.Click
        Dim originalFilePath As String = txtOriginalFile.Text

        ' Validation
        If String.IsNullOrWhiteSpace(originalFilePath) Then
            MessageBox.Show(Me, "Please select a valid XML file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not File.Exists(originalFilePath) Then
            MessageBox.Show(Me, "The selected file does not exist.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            ' Determine the new output filename
            Dim directory As String = Path.GetDirectoryName(originalFilePath)
            Dim fileNameWithoutExtension As String = Path.GetFileNameWithoutExtension(originalFilePath)
            Dim extension As String = Path.GetExtension(originalFilePath)
            ' Example: C:\data\feed.xml becomes C:\data\feed_UPDATED.xml, and a name with no
            ' extension gets the suffix alone.
            Dim newFileName As String = $"{fileNameWithoutExtension}_UPDATED{extension}"
            Dim newFilePath As String = Path.Combine(directory, newFileName)

            ' Check if output file already exists
            If File.Exists(newFilePath) Then
                ' Any answer other than Cancel goes on to the update.
                Dim result As DialogResult = MessageBox.Show($"{newFilePath} already exists.{vbCrLf}{vbCrLf}Overwrite existing file?", "File Exists", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If result = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

            ' Process the file
            Dim ret As (success As Boolean, message As String)
            ' Starts empty so the first attempt runs without a country code; only the prompt below
            ' fills it.
            Dim countryCode As String = ""

            ' The loop ends on success, on any failure other than the missing country, or when the
            ' country prompt is cancelled; each non-empty entry triggers another full attempt with
            ' that code.
            Do
                ret = ModifyXmlFile(originalFilePath, newFilePath, txtTransmitterAcct.Text, txtTransmitterRepID.Text, countryCode)
                If ret.success Then

                    MessageBox.Show(Me, $"XML file updated successfully and saved as: {newFilePath}", "Success", MessageBoxButtons.OK)
                    Exit Do

                Else

                    ' ModifyXmlFile returns NoCountryErrorMsg when the country code is missing.
                    If ret.message = NoCountryErrorMsg Then
                        ' InputBox returns an empty string when cancelled, so cancelling and
                        ' leaving the box blank both end the update; the entry's length is not
                        ' checked.
                        countryCode = InputBox("Transmitter Country is required.  Please enter the 3-character country code (e.g. CAN, USA)")

                        If String.IsNullOrEmpty(countryCode) Then
                            MessageBox.Show(Me, "Update operation cancelled", "Conversion Cancelled", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' Exit Try leaves the loop and the Try block at once, skipping the
                            ' Catch.
                            Exit Try
                        End If

                    Else

                        MessageBox.Show(Me, "Failed to update the XML file." & vbCrLf & vbCrLf & ret.message, "Conversion Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Do

                    End If

                End If

            Loop

        Catch ex As Exception
            ' Covers exceptions from building paths or from ModifyXmlFile; unlike the other
            ' messages, this one is shown without the form as owner.
            MessageBox.Show($"An error occurred: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        OpenLink("https://www.garnedex.example/eforms/license/")
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        OpenLink("https://www.garnedex.example/eforms/user-guide-en/2025/getting_started/installation/license/warranty/")
    End Sub

    Private Sub OpenLink(url As String)
        Try
            ' UseShellExecute set to True lets the system's default handler open the URL instead
            ' of treating it as an executable to run.
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo(url) With {.UseShellExecute = True})
        Catch ex As Exception
            MessageBox.Show("Unable to open the link: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
