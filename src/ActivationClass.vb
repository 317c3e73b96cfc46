Imports System.Security.Cryptography
Imports System.IO


''' <summary>
''' Checks and records a product activation by comparing an encrypted local activation file with the
''' newest row of an Activation table, and that row's CPUID with the current processor. TextFile
''' writes the entered activation code, serial, software key and salt to a plain file. It encrypts
''' that file with Rijndael, using a key and IV cut from one SHA-512 hash of a password, then
''' deletes the plain copy and inserts a matching database row. ActivationCheck reverses this: it
''' decrypts the file, reads its first line, deletes the plain copy and compares the line with the
''' newest row's columns plus the salt. ActivationProcess runs that check, shows the Activation
''' dialog on failure, checks again, and then requires the stored CPUID to match; CPUID,
''' DecryptedText and DatabaseDecryptedText are assigned here rather than declared locally, so their
''' values outlive each call.
''' </summary>
Public Class ActivationClass
    ''' <summary>
    ''' Built when the instance is created, so constructing this class performs a DNS lookup through
    ''' GetIPAddress; the resolved text is followed by port 1401.
    ''' </summary>
    Public RB1ConnectionString As String = "Data Source=" & GetIPAddress() & ",1401;Network Library=DBMSSOCN;Initial Catalog=RBDatabase1;User ID=<user>;Password=<password>"
    ''' <summary>
    ''' Tells EncryptOrDecryptFile whether to build an encryptor or a decryptor over the same key
    ''' and IV.
    ''' </summary>
    Private Enum CryptoAction
        ActionEncrypt = 1
        ActionDecrypt = 2
    End Enum
    Private strFileToEncrypt As String
    Private strFileToDecrypt As String
    Private strOutputEncrypt As String
    Private strOutputDecrypt As String
  
    ''' <summary>
    ''' Kept at class level so the general Catch in EncryptOrDecryptFile can close whichever stream
    ''' was already opened.
    ''' </summary>
    Private fsInput As System.IO.FileStream
    Private fsOutput As System.IO.FileStream

    ''' <summary>
    ''' Returns True only when the file matches the database and the newest row's CPUID equals this
    ''' machine's processor ID; every failure shows a message and returns False.
    ''' </summary>
    Function ActivationProcess()
        If ActivationCheck() = True Then
        Else
            Activation.ShowDialog()
        End If
       
        ' Checked a second time so that anything the dialog may have written is taken into account
        ' before giving up.
        If ActivationCheck() = True Then
            
        Else
            MessageBox.Show("Software not activated", "Activation not Successful", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False

        End If

        Dim selectSQL As String
        Dim DatabaseCPUID
        selectSQL = "select top 1 CPUID from Activation order by ID desc "
        ' ReadRow2 returns False instead of a value when the Activation table has no rows.
        DatabaseCPUID = ReadRow2(MyConnectionString, selectSQL, 1)
      
        ' Refreshes CPUID so the comparison uses the processor of the machine running now.
        GetCPUID()

        If DatabaseCPUID = CPUID Then
            
        Else
            MessageBox.Show("This software was registered on a different PC" & vbCrLf & vbCrLf & "If you have a valid license key please re-register on this PC.", "Registration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

    

        Return True
    End Function

    Function ActivationCheck()
       

        ' Without the encrypted file there is nothing to decrypt, so the check fails at once.
        If File.Exists(MyEncryptedActivationFile) = True Then
        Else
            Return False
        End If
       
        decrypt()

        ' decrypt has just written the plain text to MyActivationFile; it is read and then deleted
        ' right away, so the plain copy exists only briefly.
        DecryptedText = ReadTextFile(MyActivationFile)

        If File.Exists(MyActivationFile) = True Then
            File.Delete(MyActivationFile)
        End If

        Dim selectSQL As String

        selectSQL = "select top 1 ActivationCode,HardwareID,SoftwareKey from Activation order by ID desc "
        ' Passing 3 concatenates ActivationCode, HardwareID and SoftwareKey in that order, which
        ' is the same order TextFile writes code, serial and key, since the serial is stored as
        ' HardwareID.
        DatabaseDecryptedText = ReadRow2(MyConnectionString, selectSQL, 3)

        ' For code "A", serial "B" and key "C", the file holds "ABC" followed by the salt, and the
        ' database gives "ABC", so adding the salt makes the two equal.
        If DatabaseDecryptedText & MySalt = DecryptedText Then

            'Activation Successful
            Return True
        Else
          
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the first line only, or False for an empty file; File.ReadLines reads lazily, so
    ''' leaving the loop stops reading the rest of the file.
    ''' </summary>
    Private Function ReadTextFile(MyFile)

        For Each line As String In File.ReadLines(MyFile)

            Return line
        Next

        Return False
    End Function
    Public Sub TextFile()
        Dim path As String = MyActivationFile
        Dim insert As String

        ' Opened in append mode, so any plain file already present would keep its earlier lines
        ' ahead of this one, and ReadTextFile would read the earliest line.
        Dim sw As New StreamWriter(path, True)
        sw.WriteLine(Activation.txtActivationCode.Text & Activation.txtSerial.Text & Activation.txtSoftwareKey.Text & MySalt)
        sw.Close()
        ' Encrypt reads MyActivationFile and writes MyEncryptedActivationFile, so the write must
        ' be closed first and the delete must come after.
        Encrypt()

        If File.Exists(MyActivationFile) = True Then
            File.Delete(MyActivationFile)
        End If
        GetCPUID()

        ' Apostrophes are doubled so entered text stays inside the SQL string literals; the date
        ' is written month first.
        insert = "Insert into Activation (ActivationCode, SoftwareKey,  HardwareID, ActivatedDate ,UserDetails, CPUID) values ('" & Replace(Activation.txtActivationCode.Text, "'", "''") & "','" & Replace(Activation.txtSoftwareKey.Text, "'", "''") & "','" & Replace(Activation.txtSerial.Text, "'", "''") & "','" & Format(Date.Now, "MM/dd/yyyy") & "','" & Replace(Activation.txtContact.Text, "'", "''") & "', '" & CPUID & "')"
        InsertRow(MyConnectionString, insert)

    End Sub
    ''' <summary>
    ''' Returns from the first row read: column 0 when NoOfResults is 1, or columns 0 to 2 joined
    ''' when it is 3. With no rows, or with any other count (which shows a message for each row), it
    ''' returns False.
    ''' </summary>
    Public Function ReadRow2(connectionString As String, selectSQL As String, NoOfResults As Integer)

        Dim oconnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(connectionString)

        oconnection.Open()
        Dim selectCommand As New System.Data.OleDb.OleDbCommand(selectSQL, oconnection)
        Dim dataReader As System.Data.OleDb.OleDbDataReader = selectCommand.ExecuteReader()

        While dataReader.Read
            If NoOfResults = 1 Then
                Return dataReader.GetValue(0)
            ElseIf NoOfResults = 3 Then
                Return dataReader.GetValue(0) & dataReader.GetValue(1) & dataReader.GetValue(2)
            Else
                MessageBox.Show("Could not determine query. Please contact support", "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End While
        oconnection.Close()

        Return False


    End Function
    Private Function CreateKey(strPassword As String) As Byte()

        'Purpose      : Create a key according to a password
        'Parameters   : strPassword : password to derive key from
        '              
        'Returns      : Byte() : Key
        Dim bytKey() As Byte
        Dim bytTemp() As Byte
        Dim bytHash() As Byte
        Dim arrPassword() As Char
        Dim ix As Integer
        Dim uHashing As System.Security.Cryptography.SHA512Managed

        ' Asc maps each character to its ANSI code; an empty password gives an upper bound of -1,
        ' so the hash runs over zero bytes.
        arrPassword = strPassword.ToCharArray()
        ReDim bytTemp(arrPassword.GetUpperBound(0))

        For ix = 0 To arrPassword.GetUpperBound(0)
            bytTemp(ix) = Asc(arrPassword(ix))
        Next ix

        uHashing = New System.Security.Cryptography.SHA512Managed
        bytHash = uHashing.ComputeHash(bytTemp)
        ' The first 32 of SHA-512's 64 bytes form a 256-bit key.
        ReDim bytKey(31)

        For ix = 0 To 31
            bytKey(ix) = bytHash(ix)
        Next ix

        Return bytKey

    End Function

    Private Function CreateIV(strPassword As String) As Byte()

        'Purpose      : Create an Initialization Vector (IV) according to a password
        'Parameters   : strPassword : password to derive IV from
        '              
        'Returns      : Byte() : IV
        Dim bytIV() As Byte
        Dim bytTemp() As Byte
        Dim bytHash() As Byte
        Dim arrPassword() As Char
        Dim ix As Integer
        Dim uHashing As System.Security.Cryptography.SHA512Managed

        arrPassword = strPassword.ToCharArray()
        ReDim bytTemp(arrPassword.GetUpperBound(0))

        For ix = 0 To arrPassword.GetUpperBound(0)
            bytTemp(ix) = Asc(arrPassword(ix))
        Next ix

        uHashing = New System.Security.Cryptography.SHA512Managed
        bytHash = uHashing.ComputeHash(bytTemp)
        ReDim bytIV(15)

        ' Bytes 32 to 47 of the same hash give a 16-byte IV that does not overlap the key bytes,
        ' matching Rijndael's default 128-bit block.
        For ix = 32 To 47
            bytIV(ix - 32) = bytHash(ix)

        Next ix

        Return bytIV

    End Function

    Private Sub EncryptOrDecryptFile(strInputFile As String, strOutputFile As String, bytKey() As Byte, bytIV() As Byte, Direction As CryptoAction)

        'Purpose      : Encrypt or decrypt a file using the Rijndael algorithm
        'Parameters   : strInputFile : File to encrypt/decrypt 
        '             : strOutputFile : Name of encrypted/decrypted file
        '             : bytKey : Key (see CreateKey)
        '             : bytIV : Initialization Vector (see CreateIV)
        '             : Direction : Encrypt or decrypt
        'Returns      : None

        Dim bytBuffer(4096) As Byte
        Dim lngBytesProcessed As Long
        Dim lngFileLength As Long
        Dim intBytesInCurrentBlock As Integer
        Dim csCryptoStream As System.Security.Cryptography.CryptoStream
        Dim Rijndael As System.Security.Cryptography.RijndaelManaged

        
        Try

            fsInput = New System.IO.FileStream(strInputFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            fsOutput = New System.IO.FileStream(strOutputFile, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
            ' OpenOrCreate does not truncate, so the length is reset to drop any older, longer
            ' content.
            fsOutput.SetLength(0)
            lngBytesProcessed = 0
            lngFileLength = fsInput.Length
            Rijndael = New System.Security.Cryptography.RijndaelManaged

            Select Case Direction

                Case CryptoAction.ActionEncrypt

                    csCryptoStream = New CryptoStream(fsOutput, Rijndael.CreateEncryptor(bytKey, bytIV), System.Security.Cryptography.CryptoStreamMode.Write)

                Case CryptoAction.ActionDecrypt

                    csCryptoStream = New CryptoStream(fsOutput, Rijndael.CreateDecryptor(bytKey, bytIV), System.Security.Cryptography.CryptoStreamMode.Write)

            End Select


            While lngBytesProcessed < lngFileLength
                intBytesInCurrentBlock = fsInput.Read(bytBuffer, 0, 4096)
                ' Only the bytes actually read are passed on; the buffer is declared with upper
                ' bound 4096, so one of its 4097 bytes is never used.
                csCryptoStream.Write(bytBuffer, 0, intBytesInCurrentBlock)
                lngBytesProcessed = lngBytesProcessed + CLng(intBytesInCurrentBlock)
            End While

            ' Closing the CryptoStream flushes the final padded block; by default RijndaelManaged
            ' uses CBC with PKCS7 padding, so a 10-byte input encrypts to 16 bytes.
            csCryptoStream.Close()
            fsInput.Close()
            fsOutput.Close()

        Catch exc As Exception When Err.Number = 53   'file not found
            MsgBox("Could not find activation file.  " & Chr(13) & "If the problem persists please contact support", MsgBoxStyle.Exclamation, "Invalid Path or Filename")
           
        Catch exc As Exception  'anything else

            If fsInput IsNot Nothing Then fsInput.Close()
            If fsOutput IsNot Nothing Then fsOutput.Close()

            MsgBox("Problem encountered encrypting file.  Please contact support", MsgBoxStyle.Exclamation, "Invalid File")

        End Try

    End Sub

    Public Sub Encrypt()

        Dim KeyValue As String
        Dim IVValue As String
        Dim bytKey() As Byte
        Dim bytIV() As Byte

        ' The same password feeds both the key and the IV, so decrypt can rebuild identical
        ' values.
        KeyValue = EncryptedFilePassword
        IVValue = EncryptedFilePassword

        bytKey = CreateKey(KeyValue)
        bytIV = CreateIV(IVValue)

       
        EncryptOrDecryptFile(MyActivationFile, MyEncryptedActivationFile, bytKey, bytIV, CryptoAction.ActionEncrypt)

    End Sub
    Private Sub decrypt()

        Dim KeyValue As String
        Dim IVValue As String
        Dim bytKey() As Byte
        Dim bytIV() As Byte

        KeyValue = EncryptedFilePassword
        IVValue = EncryptedFilePassword

        bytKey = CreateKey(KeyValue)
        bytIV = CreateIV(IVValue)

   
        EncryptOrDecryptFile(MyEncryptedActivationFile, MyActivationFile, bytKey, bytIV, CryptoAction.ActionDecrypt)

    End Sub
    ''' <summary>
    ''' Each processor instance overwrites CPUID, so on a machine with several processors the last
    ''' one enumerated wins.
    ''' </summary>
    Public Sub GetCPUID()
        Dim objMC As New System.Management.ManagementClass("Win32_Processor")
        Dim objMOC As System.Management.ManagementObjectCollection = objMC.GetInstances
        For Each objMO As System.Management.ManagementObject In objMOC
            CPUID = objMO("ProcessorID").ToString
        Next
    End Sub
    ''' <summary>
    ''' Resolves MyWebsite and joins every returned address with no separator between them.
    ''' </summary>
    Public Function GetIPAddress()
        Dim IPList As System.Net.IPAddress() = System.Net.Dns.GetHostAddresses(MyWebsite)
        Dim IPString As String = String.Empty
        For Each mIP As System.Net.IPAddress In IPList
            IPString += mIP.ToString()
        Next
        Return IPString
    End Function


  
End Class
