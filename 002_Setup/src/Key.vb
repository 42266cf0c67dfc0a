Imports System.Security.Cryptography
Imports Interfaces
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class Key
    Implements SetupPage

    ''' <summary>
    ''' Keeps the previous form for GetLastPage and fills the product list from
    ''' aProductVersion.LoadVersions before the user sees the page.
    ''' </summary>
    Public Sub New(ByVal LastPage As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.LastPage = LastPage

        ' Versions are added in the dictionary's value order; the one whose ProductCode is
        ' HPPROD1010 becomes the preselection, and if several match, the last one added wins.
        Dim VersionList As New Collections.Specialized.ListDictionary
        aProductVersion.LoadVersions(VersionList)
        Dim vers As aProductVersion
        For Each vers In VersionList.Values
            ComboBox1.Items.Add(vers)
            If vers.ProductCode = "HPPROD1010" Then
                ComboBox1.SelectedItem = vers
            End If
        Next

    End Sub

    Public Event GoNext As SetupPage.GoNextEventHandler Implements SetupPage.GoNext

    Private LastPage As Object

    ''' <summary>
    ''' Returns the form handed to the constructor, cast from the Object field back to Form.
    ''' </summary>
    Public Function GetLastPage() As System.Windows.Forms.Form Implements SetupPage.GetLastPage
        Return LastPage
    End Function

    ''' <summary>
    ''' Only a key accepted by TestKey moves the wizard on; on failure the same page is returned, so
    ''' the user stays here with TestKey's message already shown.
    ''' </summary>
    Public Function GetNextPage() As System.Windows.Forms.Form Implements SetupPage.GetNextPage
        If TestKey() Then
            ' The key text was already trimmed in place by TestKey, while the name and company are
            ' trimmed only as they are stored.
            InstallData.AddData("key", TextBox1.Text.Trim)
            InstallData.AddData("productcode", CType(ComboBox1.SelectedItem, aProductVersion).ProductCode)
            InstallData.AddData("licname", TextBox2.Text.Trim)
            InstallData.AddData("liccompany", TextBox3.Text.Trim)
            ' The next page receives this form, so it can navigate back here.
            Return New InstallLocation(Me)
        Else : Return Me
        End If
    End Function

    ''' <summary>
    ''' Back and next are always offered; holding the user on this page is done by GetNextPage
    ''' returning Me instead.
    ''' </summary>
    Public ReadOnly Property HasLastPage() As Boolean Implements SetupPage.HasLastPage
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property HasNextPage() As Boolean Implements SetupPage.HasNextPage
        Get
            Return True
        End Get
    End Property

    'Licence Key Logic

    Const MASTERKEY_CRC As Integer = 1997

    'The licence keys are always 20 characters long followed by a 4 character checksum.
    'Lowest key is (with checksum) AAAA-AAAA-AAAA-AAAA
    'Highest key is (without checksum) ____-____-____-____-____ 

    Private Function TestKey() As Boolean

        'Licence keys are 24 characters long, the last 4 are the CRC.
        'So, in the form of AAAA-BBBB-CCCC-DDDD-EEEE the last 4 (EEEE) a function of the CRC.

        TextBox1.Text = TextBox1.Text.Trim

        ' The checks run in the order name, company, key length, checksum, and the first failure
        ' shows one message and stops.
        If TextBox2.Text.Length < 1 Then
            MsgBox("You must enter an licencee name")
            Return False
        End If

        If TextBox3.Text.Length < 1 Then
            MsgBox("You must enter an licencee company")
            Return False
        End If

        ' Twenty-four characters is four groups of four, a four-character checksum group and four
        ' dashes.
        If TextBox1.Text.Length <> 24 Then
            MsgBox("You must enter a key in the format AAAA-BBBB-CCCC-DDDD-EEEE")
            Return False
        End If

        ' The checksum depends on the version chosen in the combo box, so the same key can pass
        ' for one product and fail for another.
        If (CheckKeyEx(TextBox1.Text, CType(ComboBox1.SelectedItem, aProductVersion))) Then
            Return True
        Else
            MsgBox("The licence information is invalid")
            Return False
        End If

    End Function

    Const LicencePublicKey As String = "<DSAKeyValue><P>gPlHg+MEA2sFtYpIgA1Qpgfid9Y+cJviCfFMZena7FcUHgR45OToH0uuhaZ8xHk7KUM5yYPyLMSHpjdb8kkPMQ==</P><Q>vhZcCY0BlpPSIbaciGM0wREOGxU=</Q><G>CfCFqhWn89p2qW1Quup0GGsbu/D9/84xebVUWM+8Ae/ZvJvAwfrl6lcpcA2V6jpm+poDzGpso0tKzthPs0oICQ==</G><Y>MtUXyIInzbinbOZeZIfHxkKT/8xkoHOQhiqwwZl0durBDZPzdA7git0YDyDsI5qrQZ5RUM3VvGy5s6mbSM0ylA==</Y><J>rbH/sSGmNg89CRT/8BDJuqdSahG1eyGOEDfqdnrj1orHcoxbEmdAw0Jd3nA=</J><Seed>tx/V5b38L2qeUgeyAJhVjaZGvLs=</Seed><PgenCounter>AX0=</PgenCounter></DSAKeyValue>8zeLXr1GNRPH/vYQ+tVKM3dytOGUBVC0fzdvzoL+nlcyjbx8CvYzrDUX+mZxARbcxLqQ1QwByRyG06T42nl9U59m+ntE08=</Y><J>AAAAAX6h4S4hq64fWqI/VNXZBwYTZMAn2LEABLCFpxFkIyF1YyWM3Jk+ds+yrHpXaCIN0xYZv/nhRANcs3Kn3AD3jy2JsADNw8vKkbhkDVTZ3jgIaYcNP6rImDLO87uk4ZK3dakHKZnlND6I9ziDzA==</J><Seed>ExyAlhlqILQZgG/oiZbMUn9z13o=</Seed><PgenCounter>Ug==</PgenCounter></DSAKeyValue>"
    Const LicenceOutPublicKey As String = "<RSAKeyValue><Modulus>lo2+Sd3umFwV0EYTSc5yEDseXHTARa3ypQ2VL5V4zIR/bk3oZCFizi6rR8OQnC7V5meB3cbrFHoT0yRSqAEuWw==</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>lpjxlAAjTDP1btGVj52fRvOVVwYlZqPNyk=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    ''' <summary>
    ''' Rejects anything that does not split on dashes into five parts with the first four of four
    ''' characters each. It then derives a checksum from those sixteen characters and compares it
    ''' with the fifth part, first using the version's CRC as the multiplier and then MASTERKEY_CRC.
    ''' </summary>
    Private Function CheckKeyEx(ByVal LicenceKey As String, ByVal Version As aProductVersion) As Boolean

        Dim sCRC As String
        Dim aKeyParts() As String
        Dim iANSI1 As Long
        Dim iKeyCRC As Long

        ' With TestKey's length of 24, five parts whose first four have four characters each leave
        ' exactly four characters for the fifth part.
        aKeyParts = Split(LicenceKey, "-")

        'Split up the licence keys into their 5 parts
        If UBound(aKeyParts) <> 4 Then
            CheckKeyEx = False
            Exit Function
        End If

        'Check each part of the licence is 4 characters long
        For iANSI1 = 0 To 3
            If Len(aKeyParts(iANSI1)) <> 4 Then
                CheckKeyEx = False
                Exit Function
            End If
        Next iANSI1

        ' The sum starts at 3 and adds the character codes of all sixteen key characters; for
        ' AAAA-AAAA-AAAA-AAAA that is 3 + 16 × 65 = 1043.
        iKeyCRC = 3

        'Add up the ANSI values (ASC)
        For iANSI1 = 1 To 4
            iKeyCRC = iKeyCRC + Asc(Mid(aKeyParts(0), iANSI1, 1))
            iKeyCRC = iKeyCRC + Asc(Mid(aKeyParts(1), iANSI1, 1))
            iKeyCRC = iKeyCRC + Asc(Mid(aKeyParts(2), iANSI1, 1))
            iKeyCRC = iKeyCRC + Asc(Mid(aKeyParts(3), iANSI1, 1))
        Next iANSI1

        ' The division yields a Double that is rounded back into the Long, so 1043 / 7 becomes
        ' 149, and 1046 / 7 (about 149.43) also becomes 149.
        iKeyCRC = iKeyCRC / 7

        ' Hex gives upper-case digits with no leading zeros, so the fifth key part only matches
        ' when written in upper case.
        sCRC = Hex((iKeyCRC * Version.CRC))

        ' A short result is doubled. "1F" becomes "1F1F", while a three-digit "ABC" becomes
        ' "ABCABC" and is then cut by the next test to "ABCA". A single digit doubles to only two
        ' characters and can never equal a four-character part.
        If Len(sCRC) < 4 Then
            sCRC = sCRC & sCRC
        End If
        ' Longer results keep only their four leftmost hex digits.
        If Len(sCRC) > 4 Then
            sCRC = Strings.Left(sCRC, 4)
        End If
        If sCRC = aKeyParts(4) Then
            CheckKeyEx = True
            Exit Function
        End If

        'Also check if the key is the master key
        'iKeyCRC is clean, so...

        sCRC = Hex(iKeyCRC * MASTERKEY_CRC)
        ' The same doubling and truncation as for the version checksum are applied, so a key is
        ' accepted when it matches either multiplier.
        If Len(sCRC) < 4 Then
            sCRC = sCRC & sCRC
        End If
        If Len(sCRC) > 4 Then
            sCRC = Strings.Left(sCRC, 4)
        End If
        If sCRC = aKeyParts(4) Then
            CheckKeyEx = True
            Exit Function
        End If

        ' Reached when neither the version checksum nor the master checksum equals the fifth part.
        CheckKeyEx = False

    End Function

    Private Sub Key_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
