' Lets the user choose the folder that contains Predpr.exe and hands the confirmed folder to the
' parent form. On load it starts from the parent's FolderPredpr, or, if that is empty, from
' Program Files\Predprinim4 when Predpr.exe is present there. The user can type a path, pick one
' in a folder dialog, or search every drive. SaveClose is the final check: it writes the path back
' to the parent only when the executable exists there. FrmParent must be assigned before the form
' loads.
Option Strict Off
Option Explicit On
Imports System.IO

Public Class Frm1
	Inherits System.Windows.Forms.Form
	Dim PredprFoldStr As String
	
    Public FrmParent As STOinstall.FrmMain
	
	''' <summary>
	''' SaveClose re-reads BoxFolder, so a path typed by hand overrides any earlier choice; on any
	''' failure the parent's folder is left unchanged.
	''' </summary>
	Public Function SaveClose() As Boolean
		PredprFoldStr = BoxFolder.Text
		If PredprFoldStr = "" Then
			ButFind.Visible = True
			MsgBox("Папка программы ""Предприниматель"" не указана. Укажите ее или нажмите ""Найти папку"".", MsgBoxStyle.Information, "Отмена")
			SaveClose = False
			Exit Function
		End If
        If File.Exists(PredprFoldStr & "\Predpr.exe") Then
			FrmParent.FolderPredpr = PredprFoldStr
			SaveClose = True
		Else
			ButFind.Visible = True
			MsgBox("В указанной папке отсутствует файл программы (Predpr.exe). Укажите ее или нажмите ""Найти папку"".", MsgBoxStyle.Information, "Отмена")
			SaveClose = False
		End If
	End Function
	
	Private Sub Frm1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim ProgFilesStr As String
		If FrmParent.FolderPredpr = "" Then
			ProgFilesStr = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
			PredprFoldStr = ProgFilesStr & "\Predprinim4"
            If File.Exists(PredprFoldStr & "\Predpr.exe") Then
                Label1.Text = "Папка программы ""Предприниматель"""
			Else
				' An empty path leaves the box blank and shows the search button.
				PredprFoldStr = ""
				ButFind.Visible = True
			End If
		Else
			PredprFoldStr = FrmParent.FolderPredpr
		End If
		
		BoxFolder.Text = PredprFoldStr
		
	End Sub
	
	Private Sub ButFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButFind.Click
		Dim DrivesList() As String
		Dim DrivStr, FolderAppStr As String
		
		' The button stays hidden during the synchronous scan and is shown again on either
		' outcome.
		ButFind.Visible = False
		DrivesList = Directory.GetLogicalDrives()
		For	Each DrivStr In DrivesList
			FolderAppStr = GetAppFolder(DrivStr)
			If Not FolderAppStr = "" Then
				PredprFoldStr = FolderAppStr
				GoTo FoundPredpr
			End If
		Next DrivStr
		LabelInfo.Text = "Не найдена"
		ButFind.Visible = True
		Exit Sub
		
FoundPredpr: 
		LabelInfo.Text = ""
		ButFind.Visible = True
		BoxFolder.Text = PredprFoldStr
	End Sub

    Private Function GetAppFolder(ByVal ParentFolder As String) As String

        Dim ListFold() As String
        Dim FolderAppStr As String
        ' The full path is compared, so only C:\WINDOWS itself is skipped, e.g. D:\Windows is
        ' still searched.
        If ParentFolder.ToUpper() = "C:\WINDOWS" Then
            GetAppFolder = ""
            Exit Function
        End If
        ' Refresh repaints the label during the blocking scan.
        LabelInfo.Text = ParentFolder
        LabelInfo.Refresh()
        If File.Exists(ParentFolder & "\Predpr.exe") Then
            Return ParentFolder
        End If
        ' Depth-first: the first folder found wins; an unreadable folder yields no match and the
        ' search continues with its siblings.
        Try
            ListFold = Directory.GetDirectories(ParentFolder)
            For Each FolderAppStr In ListFold
                GetAppFolder = GetAppFolder(FolderAppStr)
                If Not GetAppFolder = "" Then Exit Function
            Next FolderAppStr
        Catch err As Exception
        End Try

    End Function
	
	Private Sub ButSelFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButSelFolder.Click
        Dim FolderDialog As New FolderBrowserDialog
		FolderDialog.Description = "Указать папку программы:"
		FolderDialog.RootFolder = Environment.SpecialFolder.MyComputer
		FolderDialog.ShowNewFolderButton = False
		' Cancelling the dialog keeps the previous path.
		If FolderDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
			PredprFoldStr = FolderDialog.SelectedPath
			BoxFolder.Text = PredprFoldStr
		End If
    End Sub
End Class
