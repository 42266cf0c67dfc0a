''' <summary>
''' Abstract base for components that install into and uninstall from text files under a given path;
''' two empty subclasses only mark categories. Subclasses supply title, ID and backup folder,
''' register dependency IDs with AddDep, and report progress through the OutputText event.
''' SimpleIntergrate reads a file, strips any earlier insertion, re-inserts text beside each match
''' unless uninstalling, moves the original into the backup folder, then writes the result.
''' </summary>
Public MustInherit Class MainIntergrator
	Inherits Intergrator
End Class
Public MustInherit Class SharedIntergrator
	Inherits Intergrator
End Class
Public MustInherit Class Intergrator
	Private Dep As New ArrayList
	Public Event OutputText(ByVal Text As String)
	Public MustOverride ReadOnly Property Title() As String
	Public MustOverride ReadOnly Property ID() As String
	Protected MustOverride ReadOnly Property BackupPath() As String
	Public MustOverride Sub Uninstall(ByVal CPPath As String)
	Public MustOverride Sub Install(ByVal CPPath As String)
	
	Public Overrides Function ToString() As String
		Return Title
	End Function
	Friend Sub New()

	End Sub
	Protected Sub AddDep(ByVal ID As String)
		Dep.Add(ID)
	End Sub
	Public Function Dependancies() As String()
		Return CType(Dep.ToArray(GetType(String)), String())
	End Function
	
	Protected Sub Output(ByVal Text As String)
		RaiseEvent OutputText(Text)
	End Sub
	Protected Sub Backup(ByVal Location As String, ByVal CPPath As String)
		' A blank backup folder turns backups off, so SimpleIntergrate then just overwrites the
		' file.
		If BackupPath.Trim.Length = 0 Then
			Exit Sub
		End If
		Dim Path As String
        Dim tLoc As String
		' Theme locations come without a trailing backslash, which ends the theme folder's name.
		CPPath = EnsureSlash(CPPath)
		Dim InterfacesPos As Integer = InStr(CPPath, "interfaces\")
		If InterfacesPos > 0 Then
			' For CPPath "C:\x\interfaces\Blue\" and Location "a\b.txt", the folder name after
			' "interfaces\" is taken, giving "Blue\a\b.txt".
			tLoc = (Mid(CPPath, InterfacesPos + 11, InStr(InterfacesPos + 11, CPPath, "\") - (InterfacesPos + 11))) & "\" & Location
		Else
			tLoc = Location
		End If
		Path = Left(tLoc, InStrRev(tLoc, "\"))
		IO.Directory.CreateDirectory(BackupPath & Path)
		Dim FI As New IO.FileInfo(EnsureSlash(CPPath) & Location)
		' Appending "_" until the name is free keeps earlier backups from being overwritten.
		Do While IO.File.Exists(BackupPath & tLoc)
			tLoc = tLoc & "_"
		Loop
		If FI.Exists Then
			FI.MoveTo(BackupPath & tLoc)
		End If
	End Sub
	Protected Function EnsureSlash(ByVal Text As String) As String
		Text = Trim(Text)
		Text = Text.Replace("/", "\")
        If Not Right(Text, 1) = "\" Then Text = Text & "\"
        Return Text
	End Function
	Protected Sub SimpleIntergrate(ByVal File As String, ByVal CPPath As String, ByVal FindString As String, ByVal ReplaceString As String, ByVal Uninstall As Boolean, Optional ByVal Before As Boolean = False, Optional ByVal NoLineBreak As Boolean = False)
		Dim FI As New IO.FileInfo(EnsureSlash(CPPath) & File)
		Dim Tr As New IO.StreamReader(FI.OpenRead())
		Dim Text As String = Tr.ReadToEnd
		Tr.Close()
		Dim LB As String
		If NoLineBreak Then
			LB = ""
		Else
			LB = vbCrLf
		End If
		' Removing prior insertions first lets repeated installs avoid duplicates and makes
		' uninstall a pure removal.
		Text = Text.Replace(LB & ReplaceString, "")
		Text = Text.Replace(ReplaceString & LB, "")
		If Not Uninstall Then
			If Not Before Then
				' Matching ignores case, and every occurrence gets the insertion.
				Text = Replace(Text, FindString, FindString & LB & ReplaceString, 1, -1, CompareMethod.Text)
			Else
				Text = Replace(Text, FindString, ReplaceString & LB & FindString, 1, -1, CompareMethod.Text)
			End If
		End If
		Backup(File, CPPath)
		' Backup moved the original, so a new FileInfo for the original path is needed before
		' writing.
		FI = New IO.FileInfo(EnsureSlash(CPPath) & File)
		Dim TW As New IO.StreamWriter(FI.Create())
		TW.Write(Text)
		TW.Close()
	End Sub
End Class
