' Runs a three-step wizard in which each step is a form created by name and embedded in Panel1.
' NextStep is the only route between steps: loading starts step 1, and the Back and Forward
' buttons call it with -1 or +1. The current step form must allow leaving through its SaveClose
' member before the next one opens. On closing, a hidden batch file deletes the running
' executable, Interop.DAO.dll and itself.
Imports System.IO

Public Class FrmMain
    ''' <summary>
    ''' Set at load to the folder holding the executable.
    ''' </summary>
    Public FolderInstall As String
    Public FolderPredpr As String
    Public NeedTemplate As Boolean = True
    Public NeedDemo As Boolean = True
    Public NeedDBupdate As Boolean = True
    ''' <summary>
    ''' Late-bound current step form, so members such as SaveClose and FrmParent are resolved only
    ''' at run time.
    ''' </summary>
    Dim Frm As Object
    ''' <summary>
    ''' Starts at 0, so the first NextStep(1) gives step 1.
    ''' </summary>
    Dim StepNum As Integer
#Region "Форма"
    ''' <summary>
    ''' Главная
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FolderInstall = Application.StartupPath
        NextStep(1)
    End Sub

    ''' <summary>
    ''' Закрытие
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim sw As New StreamWriter(Application.StartupPath & "\del.bat", False)
            sw.WriteLine("@echo off")
            sw.WriteLine(":try")
            sw.WriteLine("del """ & Application.ExecutablePath & """")
            ' The executable stays locked until this process exits, so the batch keeps retrying
            ' until the file is gone.
            sw.WriteLine("if exist """ & Application.ExecutablePath & """ goto try")
            sw.WriteLine("del """ & Application.StartupPath & "\Interop.DAO.dll""")
            sw.WriteLine("del """ & Application.StartupPath & "\del.bat""")
            sw.Close()
            Shell(Application.StartupPath & "\del.bat", AppWinStyle.Hide)
        Catch ex As Exception

        End Try
    End Sub

#End Region
#Region "Функции"
    ''' <summary>
    ''' Переход к следующему/предыдущему шагу
    ''' 1 - Вперед
    ''' -1 - Назад
    ''' </summary>
    ''' <param name="SignInt"></param>
    ''' <remarks></remarks>
    Private Sub NextStep(ByVal SignInt As Integer)
        If Not Frm Is Nothing Then
            ' If the step refuses, StepNum is unchanged and the current form stays shown.
            If Frm.SaveClose = True Then
                Frm.Close()
            Else
                Exit Sub
            End If
        End If
        StepNum += SignInt

        ' Back is disabled at step 1 and Forward at step 3, which keeps StepNum within 1 to 3.
        Select Case StepNum
            Case 1
                Button1.Enabled = False
                Button2.Enabled = True
            Case 2
                Button1.Enabled = True
                Button2.Enabled = True
            Case 3
                Button1.Enabled = True
                Button2.Enabled = False
        End Select

        'Открываем форму
        Dim strFrm As String = "STOinstall.Frm" & StepNum
        ' For example, step 2 yields the type STOinstall.Frm2.
        Frm = Activator.CreateInstance(System.Type.GetType(strFrm))
        Frm.FrmParent = Me
        Frm.TopLevel = False
        Frm.Parent = Panel1
        Frm.Top = 0
        Frm.Left = 0
        Frm.Width = Panel1.Width
        Frm.Height = Panel1.Height
        Frm.Show()
    End Sub
#End Region
#Region "Кнопки"
    ''' <summary>
    ''' Назад
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        NextStep(-1)
    End Sub

    ''' <summary>
    ''' Вперед
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        NextStep(1)
    End Sub
#End Region
End Class
