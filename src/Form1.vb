' Lets a user view, test and save SQL Server connection settings that are stored encrypted under
' one HKLM registry key. On load, LoadRegisty decrypts each value into the shared module fields
' and builds sqlcon from them, and the form copies those fields into its text boxes. Button3 tests
' the values currently in the boxes by opening and closing a connection. Button1 encrypts the
' trimmed box values and writes them back to the same key.
Imports System.Data.SqlClient
Imports Microsoft.Win32

Public Class Form1
    Public adoConn As Byte = 1

#Region "Loadwebslip"
    ''' <summary>
    ''' Returns True when reading failed, after showing the error, and False otherwise. If the key
    ''' does not exist, OpenSubKey returns Nothing, so the first GetValue throws and the Catch
    ''' handles it.
    ''' </summary>
    Public Function LoadRegisty() As Boolean
        Dim isError As Boolean = False
        Try
            Dim regkey As RegistryKey
            Dim key As String = "Software\Wow6432Node\Ixdenex\WebSlip"

            regkey = Registry.LocalMachine.OpenSubKey(key)

            Dim objCrypt As New MyCrypt
            Dim Server, Database, Uid, Pwd, ldapValue As String
            ' Appending "" turns a Nothing from GetValue into a String, so Decrypt always gets a
            ' string argument.
            Server = objCrypt.Decrypt(regkey.GetValue("ServerName") & "", "lanvavia")
            Database = objCrypt.Decrypt(regkey.GetValue("DatabaseName") & "", "lanvavia")
            Uid = objCrypt.Decrypt(regkey.GetValue("UserID") & "", "lanvavia")
            Pwd = objCrypt.Decrypt(regkey.GetValue("Password") & "", "lanvavia")
            ' LDAP is optional. When it is absent or empty, ldapValue stays Nothing, and the
            ' shared LDAP field becomes Nothing below.
            If regkey.GetValue("LDAP") & "" = "" Then
            Else
                ldapValue = objCrypt.Decrypt(regkey.GetValue("LDAP") & "", "lanvavia")
            End If
            regkey.Close()

            Try
                adoConn = 1
            Catch ex As Exception

            End Try
            TSVName = Server
            TDBName = Database
            TUID = Uid
            TPW = Pwd
            LDAP = ldapValue

            ' Uses SQL Server authentication with the decrypted user ID and password.
            sqlcon = "server=" & TSVName & ";database=" & TDBName & ";uid=" & TUID & ";pwd=" & TPW & ""
        Catch ex As Exception
            MessageBox.Show("Error:" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            isError = True
        End Try

        Return isError

    End Function
#End Region

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadRegisty()
            txtServer.Text = TSVName
            txtDatabase.Text = TDBName
            txtUser.Text = TUID
            txtPWD.Text = TPW
            txtLDAP.Text = LDAP
        Catch exObj As Exception
            MessageBox.Show("กรุณาตั้งค่าฐานข้อมูล", "ข้อความ", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtServer.Focus()
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' Tests the unsaved text box values, so settings can be checked before Button1 stores
            ' them. This overwrites the shared sqlcon.
            sqlcon = "server=" & txtServer.Text & ";database=" & txtDatabase.Text & ";uid=" & txtUser.Text & ";pwd=" & txtPWD.Text & ""
            Dim connectionSql As New SqlConnection(sqlcon)
            connectionSql.Open()
            connectionSql.Close()

            MessageBox.Show("Connection Success", "Success", MessageBoxButtons.OK, MessageBoxIcon.None)
        Catch obj As Exception
            MessageBox.Show("Connect Fail", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            adoConn = 1
            Dim regkey As RegistryKey
            Dim key As String = "Software\Wow6432Node\Ixdenex\WebSlip"

            ' CreateSubKey opens the key for writing and creates it if it is missing. Writing
            ' under HKLM usually needs administrator rights; otherwise the Catch shows the error.
            regkey = Registry.LocalMachine.CreateSubKey(key)
            Dim objCrypt As New MyCrypt
            Dim Server, Database, Uid, Pwd, ldapValue As String
            Server = objCrypt.Encrypt(Trim(txtServer.Text) & "")
            Database = objCrypt.Encrypt(Trim(txtDatabase.Text) & "")
            Uid = objCrypt.Encrypt(Trim(txtUser.Text) & "")
            Pwd = objCrypt.Encrypt(Trim(txtPWD.Text) & "")
            ldapValue = objCrypt.Encrypt(Trim(txtLDAP.Text) & "")
            regkey.SetValue("ServerName", Server)
            regkey.SetValue("DatabaseName", Database)
            regkey.SetValue("UserID", Uid)
            regkey.SetValue("Password", Pwd)
            ' An empty LDAP box stores an empty string instead of ciphertext, so LoadRegisty skips
            ' decrypting it on the next load.
            If txtLDAP.Text = "" Then
                regkey.SetValue("LDAP", "")
            Else
                regkey.SetValue("LDAP", ldapValue)
            End If
            regkey.Close()

            MessageBox.Show("บันทึกการติดตั้งค่า เรียบร้อย", "ข้อความ", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Error:" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
