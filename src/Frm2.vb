''' <summary>
''' Shows three FrmMain flags as checkboxes, copying the values from FrmParent when the form loads
''' and writing each change straight back to it. FrmParent must therefore be set before the form is
''' shown.
''' </summary>
Public Class Frm2
    Public FrmParent As FrmMain

    ''' <summary>
    ''' Returns True without doing any other work.
    ''' </summary>
    Public Function SaveClose() As Boolean
        Return True
    End Function

    Private Sub Frm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CheckBox1.Checked = Me.FrmParent.NeedTemplate
        Me.CheckBox2.Checked = Me.FrmParent.NeedDemo
        Me.CheckBox3.Checked = Me.FrmParent.NeedDBupdate
        ' Attaching handlers only after the initial values are set keeps the loading step from
        ' writing those values back to the parent.
        AddHandler Me.CheckBox1.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        AddHandler Me.CheckBox2.CheckedChanged, AddressOf CheckBox2_CheckedChanged
        AddHandler Me.CheckBox3.CheckedChanged, AddressOf CheckBox3_CheckedChanged
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.FrmParent.NeedTemplate = Me.CheckBox1.Checked
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.FrmParent.NeedDemo = Me.CheckBox2.Checked
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.FrmParent.NeedDBupdate = Me.CheckBox3.Checked
    End Sub
End Class
