' Wizard page that collects SQL Server connection details, with Windows or SQL authentication
' chosen by two radio buttons. When asked for the next page, it first opens and closes a test
' connection. On success it stores the settings in InstallData under HelmDB keys and returns a new
' WindowsAccount page that links back to this one; otherwise it returns itself. The previous page
' comes from the constructor.
Option Strict On
Option Explicit On 

Imports System.Data.SqlClient

Partial Public Class Connection
    Inherits System.Windows.Forms.Form
    Implements SetupPage

    Public Sub New(ByVal LastPage As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.LastPage = LastPage

    End Sub

    Event GoNext() Implements SetupPage.GoNext

    ''' <summary>
    ''' Held as Object, so GetLastPage must cast it back to Form; the constructor only accepts a
    ''' Form.
    ''' </summary>
    Private LastPage As Object

    Function GetLastPage() As System.Windows.Forms.Form Implements SetupPage.GetLastPage
        Return CType(Me.LastPage, Form)
    End Function

    Function GetNextPage() As System.Windows.Forms.Form Implements SetupPage.GetNextPage
        ' Returning Me on failure keeps the user on this page, and settings are saved only after a
        ' successful test.
        If Me.TestConnection() = True Then
            If Me.RadioButton1.Checked = True Then
                ' Windows mode records no username or password, because integrated security uses
                ' the current account.
                InstallData.AddData("HelmDBType", "windows")
                InstallData.AddData("HelmDBServer", Me.TextBox1.Text)
                InstallData.AddData("HelmDBDatabase", Me.TextBox4.Text)
            Else
                InstallData.AddData("HelmDBType", "sql")
                InstallData.AddData("HelmDBServer", Me.TextBox1.Text)
                InstallData.AddData("HelmDBDatabase", Me.TextBox4.Text)
                InstallData.AddData("HelmDBUsername", Me.TextBox2.Text)
                InstallData.AddData("HelmDBPassword", Me.TextBox3.Text)
            End If
            Return New WindowsAccount(Me)
        End If

        Return Me
    End Function

    ReadOnly Property HasLastPage() As Boolean Implements SetupPage.HasLastPage
        Get
            Return True
        End Get
    End Property

    ReadOnly Property HasNextPage() As Boolean Implements SetupPage.HasNextPage
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Both radio buttons share this handler, so the username and password boxes are enabled only
    ''' while SQL authentication is selected.
    ''' </summary>
    Private Sub ChangeRadios(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        If Me.RadioButton1.Checked Then
            Me.TextBox2.Enabled = False
            Me.TextBox3.Enabled = False
        Else
            Me.TextBox2.Enabled = True
            Me.TextBox3.Enabled = True
        End If
    End Sub

    Private Function TestConnection() As Boolean
        Dim MyConnection As SqlClient.SqlConnection
        Dim Builder As New SqlClient.SqlConnectionStringBuilder

        If Me.RadioButton1.Checked = True Then
            Builder.DataSource = Me.TextBox1.Text
            Builder.InitialCatalog = Me.TextBox4.Text
            Builder.IntegratedSecurity = True
            MyConnection = New SqlClient.SqlConnection(Builder.ConnectionString)
        Else
            ' DBMSSOCN selects the TCP/IP network library for SQL logins.
            Builder.NetworkLibrary = "DBMSSOCN"
            Builder.DataSource = Me.TextBox1.Text
            Builder.InitialCatalog = Me.TextBox4.Text
            Builder.UserID = Me.TextBox2.Text
            Builder.Password = Me.TextBox3.Text
            MyConnection = New SqlClient.SqlConnection(Builder.ConnectionString)
        End If

        Try
            MyConnection.Open()
            MyConnection.Close()
        Catch e As Exception
            ' Any failure, such as a bad server name or login, shows the full exception text and
            ' returns False.
            MsgBox("Unable to connect to the Helm Database. Error returned is:" + vbCrLf + vbCrLf + e.ToString)
            Return False
        End Try

        Return True
    End Function

End Class
