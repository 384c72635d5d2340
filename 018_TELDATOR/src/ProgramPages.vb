Public Class ProgramPages
    Inherits TabControl

    Public Sub New()
        Me.Name = "ProgramPages"
        Me.Alignment = TabAlignment.Bottom
        Me.Dock = DockStyle.Fill
        Me.ShowToolTips = True
    End Sub

    Public Sub PageTabSet(ByVal iPages As Integer)
        ' Make the tab control itself the active control first: under Mono, removing the active page
        ' moves the activation to the emptied tab control, whose Enter then reads a tab that is gone.
        Dim cc As ContainerControl = TryCast(Me.GetContainerControl(), ContainerControl)
        If cc IsNot Nothing AndAlso cc.ActiveControl IsNot Nothing AndAlso Me.Contains(cc.ActiveControl) Then cc.ActiveControl = Me
        Me.TabPages.Clear()
        For i As Integer = 1 To iPages
            Call PageAdd()
        Next
    End Sub

    Public Sub PageAdd()
        Dim tabPage As New TabPage
        ' Names follow the tab count, so removing only the last page keeps them numbered without
        ' gaps.
        tabPage.Text = "Page" & (Me.TabPages.Count + 1)
        tabPage.Name = tabPage.Text
        Me.TabPages.Add(tabPage)
    End Sub

    Public Sub PageDelete()
        ' At least one page always remains.
        If 1 < Me.TabPages.Count Then
            Me.TabPages.RemoveAt(Me.TabPages.Count - 1)
        End If
    End Sub

End Class
