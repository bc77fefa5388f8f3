' Shows the current license's status and lets the user apply a new license code or remove the
' existing one. A shared constructor hooks assembly resolution so the licensing library can be
' loaded from a resource embedded in this assembly, and the instance constructor then creates the
' license object the form holds until it closes. Loading the form, applying a code and removing a
' code all end in UpdateControls, which rebuilds the displayed text from the license. Exceptions
' from license calls are shown in a message box instead of being rethrown.
Imports System.IO
Imports System.Reflection

Public Class LicenseDialog
    ''' <summary>
    ''' Created in the constructor and disposed when the form closes, so the form owns it for its
    ''' whole lifetime.
    ''' </summary>
    Private license As LogicNP.CryptoLicensing.CryptoLicense

    Sub New()

        license = LicenseModule.CreateLicense()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs once, before the first instance constructor, so the resolve handler is in place before
    ''' LicenseModule.CreateLicense needs the licensing assembly.
    ''' </summary>
    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
    End Sub

    Public Shared Function CurrentDomain_AssemblyResolve(ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly
        ' Only requests for the licensing assembly are served here; any other name falls through
        ' to Nothing.
        If args.Name.Contains("LogicNP.CryptoLicensing") Then
            For Each s As String In Assembly.GetExecutingAssembly().GetManifestResourceNames()
                If (s.EndsWith("LogicNP.CryptoLicensing.dll")) Then
                    ' The first manifest resource whose name ends with the DLL name is read into
                    ' memory and loaded from those bytes.
                    Using resourceStream As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(s)
                        Dim block() As Byte = New Byte(CInt(resourceStream.Length)) {}
                        resourceStream.Read(block, 0, block.Length)
                        Return System.Reflection.Assembly.Load(block)
                    End Using
                End If
            Next
        End If

        ' Returning Nothing lets the runtime's normal load failure happen for assemblies this
        ' handler does not supply.
        Return Nothing
    End Function

    Private Sub licenseDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateControls()
    End Sub

    Private Sub licenseDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not IsNothing(license) Then
            license.Dispose()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            ' The removal runs only on an explicit Yes, then the display is refreshed to show the
            ' new status.
            If Laserfiche.UI.LfMessageBox.Show("Caution:  Removing the current license code will render the workflow activity inoperable until a new license code is applied.  Are you sure you want to remove the current license code?", "Remove Current License Code", Laserfiche.UI.LfMessageBoxConfiguration.YesNo) = Windows.Forms.DialogResult.Yes Then
                license.Remove()
                UpdateControls()
            End If
        Catch ex As Exception
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            If Laserfiche.UI.LfMessageBox.Show("Do you want to apply the new license code over the current code?  Once applied this action cannot be undone.", "Apply New License Code", Laserfiche.UI.LfMessageBoxConfiguration.YesNo) = Windows.Forms.DialogResult.Yes Then
                license.LicenseCode = txtCode.Text
                ' The code is stored in the registry; Save reports success as a Boolean rather
                ' than throwing.
                license.StorageMode = LogicNP.CryptoLicensing.LicenseStorageMode.ToRegistry
                If license.Save() Then
                    Laserfiche.UI.LfMessageBox.Show("The new license code has been stored.", "", Laserfiche.UI.LfMessageBoxConfiguration.OK)
                Else
                    Laserfiche.UI.LfMessageBox.Show("Unable to apply the new license code.  Please contact technical support.", "Error Applying License Code", Laserfiche.UI.LfMessageBoxConfiguration.OK)
                End If
                ' Refreshes the display whether or not the save succeeded.
                UpdateControls()
            End If
        Catch ex As Exception
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        ' The Apply button stays disabled while the code box is empty.
        btnApply.Enabled = Not String.IsNullOrEmpty(sender.Text)
    End Sub

    Private Sub UpdateControls()
        Try
            ' Cleared first so repeated calls do not append to earlier text.
            txtStatus.Text = ""
            txtType.Text = license.Status.ToString()

            If Not String.IsNullOrEmpty(license.UserData) Then
                txtStatus.Text = license.UserData + System.Environment.NewLine
            End If

            If license.IsEvaluationLicense() Then
                ' The first true case wins: a license with both limits shows only executions, for
                ' example "3 of 10 executions remaining in evaluation period."
                Select Case True
                    Case license.HasMaxExecutions
                        txtStatus.Text += license.RemainingExecutions.ToString + " of " + license.MaxExecutions.ToString + " executions remaining in evaluation period."
                    Case license.HasMaxUsageDays
                        txtStatus.Text += license.RemainingUsageDays.ToString + " of " + license.MaxUsageDays.ToString + " usage days remaining in evaluation period."
                    Case Else
                        txtStatus.Text += ""
                End Select
            End If
        Catch ex As Exception
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub
End Class
