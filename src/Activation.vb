Imports System.Management
Imports System.Data.SqlClient

''' <summary>
''' Activates the software by checking an entered software key against an activation table in SQL
''' Server, deriving an activation code from the machine serial, and recording the activation.
''' Typing a 23-character key fills the serial box from SecurityManager.GetSerial. Pressing Activate
''' looks up the key and rejects it if it belongs to another software ID or is already bound to
''' another hardware ID. It then generates the code with KeyGenerator, verifies it with
''' SecurityManager.CheckKey and writes the record through SqlInsert. On success it calls
''' ActivationClass.TextFile, shows frmChart and closes; the lookup and the update share one
''' connection string.
''' </summary>
Public Class Activation

    Private AC As New ActivationClass()
    ''' <summary>
    ''' This initializer runs when the form is constructed, so GetIPAddress is called once per form
    ''' instance.
    ''' </summary>
    Private RB1ConnectionString As String = "Data Source=" & AC.GetIPAddress() & ",1401;Network Library=DBMSSOCN;Initial Catalog=RBDatabase1;User ID=RB1FullAccess;Password=<password>"

    'SoftwareID = 2 for our charting/SPC Analytics software
    Dim SoftwareID As Integer = 2

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Focus()

    End Sub

    Private Sub Form1_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated

        txtContact.Focus()

    End Sub

    Private Sub form_closed(sender As Object, e As EventArgs) Handles MyBase.FormClosed

    End Sub

    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click

        If txtContact.Text = "" Then
            MessageBox.Show("Please enter a valid email address", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Dim ci As SqlDataReader = Nothing

        Try
            ' The key is trimmed and its apostrophes doubled so it stays inside the quoted
            ' literal. Column 0 of each row is HardwareID and column 1 is softwareID.
            ci = GetSQLDReader(RB1ConnectionString, "Select HardwareID, softwareID from RBDatabase1.dbo.ActivationTable where SoftwareKey = '" & Replace(RTrim(txtSoftwareKey.Text), "'", "''") & "' ")

            If ci.HasRows = True Then

                While ci.Read

                    If ci.GetValue(1) <> SoftwareID Then

                        Dim Message As String = "This license key is not valid for this application" & vbCrLf & vbCrLf & "Please check you are using the license key on the correct application" & vbCrLf

                        MessageBox.Show(Message, "Invallid licence key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        Exit Sub

                    End If

                    ' An empty hardware ID means the key is not yet claimed, and a value equal to
                    ' the serial means re-activation on the same PC. Both cases fall through,
                    ' while any other value leaves the sub.
                    If ci.GetValue(0) = "" Then

                    ElseIf ci.GetValue(0) = txtSerial.Text Then


                    Else

                        Dim Message As String = "This software key has already been used on a different PC" & vbCrLf & vbCrLf
                        Message += "If you have not used this software key before please contact" & vbCrLf
                        Message += "ZaldaNex support."

                        MessageBox.Show(Message, "Software key already used", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        Exit Sub

                    End If

                End While

            Else

                MessageBox.Show("Invalid software key", "Invalid Key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub

            End If

        Catch ex As Exception

            ' The exception text is shown, but execution still continues to the activation steps
            ' below.
            MsgBox(ex.ToString)

        Finally

            If ci IsNot Nothing Then
                ci.Close()
            End If

        End Try

        Dim serial As Long
        ' If the key length was not 23, the serial box is empty and the method stops here.
        If Not Long.TryParse(txtSerial.Text, serial) Then
            MessageBox.Show("Invalid serial number")
            Return
        End If


        Dim keyGen As New KeyGenerator()

        Dim code As Long = keyGen.GenerateKey(serial)

        ' The generated code is placed in the text box and parsed back from it. SqlInsert later
        ' reads the stored activation key from this same box.
        txtActivationCode.Text = CStr(code)
        Dim EnteredKey As Long = 0

        If Not Long.TryParse(txtActivationCode.Text, EnteredKey) Then
            MessageBox.Show("Invalid activation key", "Invalid Key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            My.Forms.frmChart.Close()
            Me.Close()
            Exit Sub
        End If

        Dim m As New SecurityManager()

        ' The database write happens only when CheckKey accepts the code.
        If m.CheckKey(EnteredKey) = True Then

            If SqlInsert() = True Then

                MessageBox.Show("Software activated", "Activation Successful", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)


            Else

                MessageBox.Show("Software not activated. Please contact support.", "Activation unuccessful", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Close()
                Exit Sub


            End If

            ' This local variable shadows the form's AC field for the rest of the block.
            Dim AC As New ActivationClass

            AC.TextFile()

            My.Forms.frmChart.Show()
            Me.Close()
        Else
            MessageBox.Show("Software not activated", "Activation unuccessful", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            My.Forms.frmChart.Close()
            Me.Close()
        End If

    End Sub

    Private Sub txtSoftwareKey_TextChanged(sender As Object, e As EventArgs) Handles txtSoftwareKey.TextChanged


        ' A serial is shown only at exactly 23 characters; any other length clears the box, so
        ' btnActivate_Click later rejects it.
        If Len(txtSoftwareKey.Text) = 23 Then

            Dim SoftwareKey As New SecurityManager
            Dim serial As Long = SoftwareKey.GetSerial()

            txtSerial.Text = CStr(serial)

        Else
            txtSerial.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Returns True whenever the update runs without an exception, and False after showing the
    ''' error.
    ''' </summary>
    Private Function SqlInsert()

        'Calls the ActivationClass.GetCPUID sub to update the CPUID

        Try

            Dim CI As New ActivationClass
            CI.GetCPUID()

            ' The update runs inside an explicit transaction, and the jump to l2 commits it.
            Dim SqlString As String = "Begin tran" & _
            " update RBDatabase1.dbo.ActivationTable" & _
            " set ActivationKey = @ActivationKey," & _
            " HardwareID = @HardwareID," & _
            " ActivationDate = @ActivationDate," & _
            " EmailAddress = @EmailAddress," & _
            " CPUID = @CPUID " & _
            "where SoftwareKey = @SoftwareKey " & _
            "goto l2 " & _
            "l1: " & _
            "rollback tran " & _
            "goto l3 " & _
            "l2: " & _
            "commit tran " & _
            "l3: "

            Dim conn As New SqlConnection
            conn.ConnectionString = RB1ConnectionString
            Dim comm As New SqlCommand(SqlString, conn)
            comm.Parameters.AddWithValue("@ActivationKey", RTrim(txtActivationCode.Text))
            comm.Parameters.AddWithValue("@HardwareID", RTrim(txtSerial.Text))
            ' The date is sent as text in month/day/year order with a 24-hour clock.
            comm.Parameters.AddWithValue("@ActivationDate", Format(Date.Now, "MM/dd/yyyy HH:mm:ss"))
            comm.Parameters.AddWithValue("@EmailAddress", RTrim(txtContact.Text))
            ' If CPUID is Nothing, an empty string is sent so the parameter always carries a
            ' value.
            comm.Parameters.AddWithValue("@CPUID", If(CPUID, ""))
            comm.Parameters.AddWithValue("@SoftwareKey", RTrim(txtSoftwareKey.Text))

            conn.Open()
            ' The affected-row count is not checked, so a key with no matching row still returns
            ' True.
            Dim countOfRecords = comm.ExecuteNonQuery()
            conn.Close()

            SqlString = ""

            Return True
        Catch ex As Exception
            MessageBox.Show("An error occured.  Please contact support" & vbCrLf & vbCrLf & ex.ToString, "Error activating software", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function

End Class
