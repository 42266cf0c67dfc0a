Imports System.IO
Imports System.Reflection
Imports NorleVio.HelmTools

''' <summary>
''' Finds Intergrator plug-ins by reflection and keeps them keyed by ID. It keeps a separate
''' selection, checks that selection's dependencies and runs install or uninstall over it. Plug-in
''' text output is re-raised through OutputText. CheckSelected can add missing dependencies to the
''' selection, so it belongs before Install or UnInstall.
''' </summary>
Public Class Intergrators
    Private _Intergrators As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary()
    Private _SelectedIntergrators As Collections.Specialized.ListDictionary = New Collections.Specialized.ListDictionary()
    Public Event OutputText(ByVal Text As String)

    Sub New()
        ' Each value under HKLM\SOFTWARE\NorleVio\HelmTools\Products is read as a product folder
        ' path, and every pht_*.dll in that folder is scanned; the value names are not used.
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE")
        Dim NorleVioKey As Microsoft.Win32.RegistryKey = regKey.OpenSubKey("NorleVio")
        Dim HelmToolsKey As Microsoft.Win32.RegistryKey = NorleVioKey.OpenSubKey("HelmTools")
        Dim ProductsKey As Microsoft.Win32.RegistryKey = HelmToolsKey.OpenSubKey("Products")
        Dim name As String
        Dim val As String

        For Each name In ProductsKey.GetValueNames
            val = ProductsKey.GetValue(name)
            Dim ProductFolder As DirectoryInfo = New DirectoryInfo(val)
            Dim Files() As FileInfo = ProductFolder.GetFiles("pht_*.dll")
            Dim File As FileInfo
            For Each File In Files
                Reflect(File)
            Next
        Next
        ProductsKey.Close()
        HelmToolsKey.Close()
        NorleVioKey.Close()
        regKey.Close()
    End Sub

    Sub New(ByVal DLLFile As FileInfo)
        Reflect(DLLFile)
    End Sub

    Function GetIntergrators() As ICollection
        Return _Intergrators.Values
    End Function

    Private Sub Reflect(ByVal File As FileInfo)
        Dim Assem As Reflection.Assembly = Reflection.Assembly.LoadFrom(File.FullName)

        ' Each non-abstract type deriving from Intergrator is created by Activator.CreateInstance,
        ' which needs a public parameterless constructor, and is stored under its ID. A second
        ' plug-in with an ID already present makes ListDictionary.Add throw.
        For Each AssemblyType As Type In Assem.GetTypes
            If AssemblyType.IsSubclassOf(GetType(Intergrator)) And AssemblyType.IsAbstract = False Then
                Dim Inter As Intergrator = Activator.CreateInstance(AssemblyType)
                ' Plug-in output is forwarded through this object's OutputText event, so a
                ' listener subscribes here once, not to each plug-in.
                AddHandler Inter.OutputText, AddressOf OutputTextSub
                _Intergrators.Add(Inter.ID, Inter)
            End If
        Next
    End Sub

    Sub OutputTextSub(ByVal Text As String)
        RaiseEvent OutputText(Text)
    End Sub

    Sub ClearSelected()
        _SelectedIntergrators.Clear()
    End Sub
    ''' <summary>
    ''' Add throws if the ID is already selected, whereas AddAll assigns through Item, so repeats
    ''' there just overwrite.
    ''' </summary>
    Sub SetSelected(ByVal Sel As Intergrator)
        _SelectedIntergrators.Add(Sel.ID, Sel)
    End Sub
    Sub AddAll()
        For Each Inter As Intergrator In _Intergrators.Values
            _SelectedIntergrators.Item(Inter.ID) = Inter
        Next
    End Sub

    ''' <summary>
    ''' After showing a warning, returns False as soon as a selected item names a dependency ID that
    ''' no discovered plug-in has. Otherwise it collects each dependency that is discovered but not
    ''' selected, once, and asks whether to add them; No returns False. Example: A needs B and C,
    ''' and C is selected; the prompt lists only B, and Yes adds B.
    ''' </summary>
    Function CheckSelected() As Boolean
        Dim Deps As New ArrayList
        Dim Inter As Intergrator
        For Each Inter In _SelectedIntergrators.Values
            For Each DepID As String In Inter.Dependancies
                If Not _Intergrators.Contains(DepID) Then
                    MsgBox(Inter.Title & " requires an item that is not installed: " & DepID, MsgBoxStyle.Exclamation, "Intergrator")
                    Return False
                End If
                If Not _SelectedIntergrators.Contains(DepID) And Not Deps.Contains(_Intergrators.Item(DepID)) Then
                    Deps.Add(_Intergrators.Item(DepID))
                End If
            Next
        Next

        If Deps.Count > 0 Then
            Dim Dep As Intergrator
            Dim Text As String = ""
            For Each Dep In Deps
                Text &= Dep.Title & vbCrLf
            Next
            If MsgBox("The items you have selected require items that have not been selected. To continue, you must add them. Would you like to add them automatically?" & vbCrLf & vbCrLf & Text, MsgBoxStyle.YesNo, "Intergrator") = MsgBoxResult.Yes Then
                For Each Dep In Deps
                    _SelectedIntergrators.Add(Dep.ID, Dep)
                Next
            Else
                Return False
            End If
        End If


        Return True
    End Function

    ''' <summary>
    ''' A SharedIntergrator is installed once into CPPath, a MainIntergrator once into every path in
    ''' ThemePaths, and any other kind is skipped. The first exception stops the loop without
    ''' undoing items already processed, shows the exception dialog and returns False.
    ''' </summary>
    Public Function Install(ByVal CPPath As String, ByVal ThemePaths() As String) As Boolean
        Try
            Dim Inter As Intergrator
            For Each Inter In _SelectedIntergrators.Values
                If TypeOf Inter Is SharedIntergrator Then Inter.Install(CPPath)
                If TypeOf Inter Is MainIntergrator Then
                    Dim Path As String

                    For Each Path In ThemePaths
                        Inter.Install(Path)
                    Next

                End If
            Next
            Return True
        Catch ex As Exception
            Dim Form As New ExceptionDisplay(ex)
            Form.ShowDialog()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Mirrors Install, calling Uninstall with the same path rules and failure handling.
    ''' </summary>
    Public Function UnInstall(ByVal CPPath As String, ByVal ThemePaths() As String) As Boolean

        Try
            Dim Inter As Intergrator
            For Each Inter In _SelectedIntergrators.Values
                If TypeOf Inter Is SharedIntergrator Then Inter.Uninstall(CPPath)
                If TypeOf Inter Is MainIntergrator Then
                    Dim Path As String

                    For Each Path In ThemePaths
                        Inter.Uninstall(Path)
                    Next

                End If
            Next
            Return True
        Catch ex As Exception
            Dim Form As New ExceptionDisplay(ex)
            Form.ShowDialog()
            Return False
        End Try
    End Function
End Class

''' <summary>
''' Process-wide shared storage for setup values, a list of location strings and a lazily built
''' Intergrators instance.
''' </summary>
Public Class InstallData
    Private Shared Data As New Collections.Specialized.ListDictionary
    Private Shared _Locs As New ArrayList
    Public Shared Sub AddData(ByVal Key As String, ByVal Value As String)
        ' Keys are stored lower-cased, so lookups ignore case; a repeated key overwrites the
        ' earlier value.
        Data.Item(Key.ToLower) = Value
    End Sub
    Public Shared ReadOnly Property GetData(ByVal Key As String) As String
        Get
            ' A key never added reads as an empty string rather than Nothing.
            Dim Temp As String = Data.Item(Key.ToLower)
            If Temp Is Nothing Then Temp = ""
            Return Temp
        End Get
    End Property
    Public Shared ReadOnly Property Locs() As String()
        Get
            Return _Locs.ToArray(GetType(String))
        End Get
    End Property
    Public Shared Sub ClearLocs()
        _Locs = New ArrayList
    End Sub
    Public Shared Sub AddLoc(ByVal Text As String)
        _Locs.Add(Text)
    End Sub

    Private Shared _Intergrators As Intergrators
    Public Shared Function Intergrators() As Intergrators
        ' Built once on first call, from pht_hex.dll only. The "path" value is joined directly to
        ' the file name, so it needs a trailing separator. Later changes to "path" do not rebuild
        ' the cached instance.
        If _Intergrators Is Nothing Then
            _Intergrators = New Intergrators(New FileInfo(GetData("path") & "pht_hex.dll"))
        End If
        Return _Intergrators
    End Function
End Class

''' <summary>
''' Converts text to and from Base64 strings using DES in CBC mode with PKCS7 padding.
''' </summary>
Public Class Encryption
    Friend Shared ReadOnly Property theKey() As String
        Get
            Return "CHANGEME"
        End Get
    End Property

    Friend Shared Function EncryptText(ByVal InText As String) As String

        Dim DES As System.Security.Cryptography.DESCryptoServiceProvider = New System.Security.Cryptography.DESCryptoServiceProvider
        Dim MS As System.IO.MemoryStream = New System.IO.MemoryStream
        Dim CS As System.Security.Cryptography.CryptoStream

        Dim btIn() As Byte

        DES.KeySize = 64

        ' The ASCII bytes of theKey serve as both key and IV, so the string must encode to exactly
        ' 8 bytes to fit the 64-bit key size.
        DES.Key = System.Text.Encoding.ASCII.GetBytes(theKey)
        DES.IV = System.Text.Encoding.ASCII.GetBytes(theKey)
        DES.Padding = Security.Cryptography.PaddingMode.PKCS7
        DES.Mode = Security.Cryptography.CipherMode.CBC

        Dim encryptedData As Byte()
        Dim Transform As System.Security.Cryptography.ICryptoTransform = DES.CreateEncryptor()
        CS = New System.Security.Cryptography.CryptoStream(MS, Transform, Security.Cryptography.CryptoStreamMode.Write)
        ' ASCII encoding turns characters outside its range into question marks, so such text does
        ' not round-trip.
        btIn = System.Text.Encoding.ASCII.GetBytes(InText)
        CS.Write(btIn, 0, btIn.Length)
        CS.FlushFinalBlock()

        ' GetBuffer returns the whole internal array, which can be longer than what was written,
        ' so only the first MS.Length bytes are encoded. Example: 5 input bytes pad to one 8-byte
        ' block, giving 12 Base64 characters.
        encryptedData = MS.GetBuffer()

        Return Convert.ToBase64String(encryptedData, 0, CInt(MS.Length))
    End Function

    Friend Shared Function DecryptText(ByVal InText As String) As String

        Dim DES As System.Security.Cryptography.DESCryptoServiceProvider = New System.Security.Cryptography.DESCryptoServiceProvider
        Dim MS As System.IO.MemoryStream = New System.IO.MemoryStream
        Dim CS As System.Security.Cryptography.CryptoStream


        Dim DecryptedData As Byte()
        Dim btIn As Byte() = Convert.FromBase64String(InText)

        DES.KeySize = 64

        ' Padding and mode stay at the provider defaults, CBC and PKCS7, which match what
        ' EncryptText sets.
        DES.Key = System.Text.Encoding.ASCII.GetBytes(theKey)
        DES.IV = System.Text.Encoding.ASCII.GetBytes(theKey)

        Dim Transform As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
        CS = New System.Security.Cryptography.CryptoStream(MS, Transform, Security.Cryptography.CryptoStreamMode.Write)
        CS.Write(btIn, 0, btIn.Length)
        ' FlushFinalBlock strips the padding, so a wrong key or altered data usually surfaces here
        ' as a CryptographicException.
        CS.FlushFinalBlock()

        DecryptedData = MS.GetBuffer()

        Return System.Text.Encoding.ASCII.GetString(DecryptedData, 0, CInt(MS.Length))
    End Function
End Class
