Imports YSSAddin

Public Class ProgramSheets
    Inherits TabControl

    Public Sub New()
        Me.Name = "ProgramSheets"
        Me.Dock = DockStyle.Fill
        Me.Alignment = TabAlignment.Bottom
    End Sub

    Default Public ReadOnly Property SheetTab(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer) As ProgramSheet
        Get
            Dim tabPageComp As Control
            Dim programSheet As ProgramSheet
            For Each tabPageComp In Me.TabPages
                ' Every tab page must be a ProgramSheet; any other page makes CType throw
                ' InvalidCastException.
                programSheet = CType(tabPageComp, ProgramSheet)
                If programSheet.SheetType = sheetType And programSheet.SheetNo = sheetNO Then
                    Return programSheet
                End If
            Next
            ' Nothing when no tab matches; with duplicates the first in tab order wins.
            Return Nothing
        End Get
    End Property

    '----------------------------------------------------------------------
    ' Procedure:    SheetTabSet
    ' Description:  出力シートタブの設定
    ' History:      2009/03/01
    ' Parameters   objProgramData   [IN]    プログラムデータへのオブジェクト
    ' Return:       なし
    '----------------------------------------------------------------------
    Public Sub SheetTabSet(ByVal objProgramData As ProgramData)
        Dim sheetName As String
        Dim sheetType As ITELDATOR.TypeSheet

        ' Tabs are rebuilt in this order: summary, calculation 1 to 200, relay 201 to 256, capture
        ' 1 to 2, general 1. A Nothing name means the sheet is absent and gets no tab.
        ' Make the tab control itself the active control first: under Mono, removing the active page
        ' moves the activation to the emptied tab control, whose Enter then reads a tab that is gone.
        Dim cc As ContainerControl = TryCast(Me.GetContainerControl(), ContainerControl)
        If cc IsNot Nothing AndAlso cc.ActiveControl IsNot Nothing AndAlso Me.Contains(cc.ActiveControl) Then cc.ActiveControl = Me
        Me.TabPages.Clear()         ' タブページの削除

        ' Summary Sheet ( Vestigial )
        sheetType = ITELDATOR.TypeSheet.TypeMAIN
        sheetName = objProgramData.SheetName(sheetType, 1)
        If sheetName IsNot Nothing AndAlso (Not Me.TabPages.ContainsKey(sheetName)) Then
            Dim tabPageSummary As New ProgramSheet(sheetName, sheetType, 1)
            Me.TabPages.Add(tabPageSummary)
        End If

        ' Calculation Sheet
        sheetType = ITELDATOR.TypeSheet.TypeSUB
        For sheetNO As Integer = 1 To 200
            sheetName = objProgramData.SheetName(sheetType, sheetNO)
            If sheetName IsNot Nothing Then
                Dim tabPageCalc As New ProgramSheet(sheetName, sheetType, sheetNO)
                ' Only calculation and relay tabs show a sub-name; capture and general tabs keep
                ' the plain name.
                tabPageCalc.SheetSubName = objProgramData.SheetSubName(sheetType, sheetNO)
                Me.TabPages.Add(tabPageCalc)
            End If
        Next

        ' Relay Sheet
        sheetType = ITELDATOR.TypeSheet.TypeSSUB
        ' Relay numbers follow on from the calculation range, while capture and general reuse 1,
        ' so lookups always match type and number together.
        For sheetNO As Integer = 201 To 256
            sheetName = objProgramData.SheetName(sheetType, sheetNO)
            If sheetName IsNot Nothing Then
                Dim tabPageRelay As New ProgramSheet(sheetName, sheetType, sheetNO)
                tabPageRelay.SheetSubName = objProgramData.SheetSubName(sheetType, sheetNO)
                Me.TabPages.Add(tabPageRelay)
            End If
        Next

        ' Cap Sheet (Poin)
        sheetType = ITELDATOR.TypeSheet.TypeCSCPR
        For sheetNO As Integer = 1 To 2
            sheetName = objProgramData.SheetName(sheetType, sheetNO)
            If sheetName IsNot Nothing Then
                Dim tabPageCap As New ProgramSheet(sheetName, sheetType, sheetNO)
                Me.TabPages.Add(tabPageCap)
            End If
        Next

        ' General
        sheetType = ITELDATOR.TypeSheet.TypeSIMPR
        For sheetNO As Integer = 1 To 1
            sheetName = objProgramData.SheetName(sheetType, sheetNO)
            If sheetName IsNot Nothing Then
                Dim tabPageGen As New ProgramSheet(sheetName, sheetType, sheetNO)
                Me.TabPages.Add(tabPageGen)
            End If
        Next
    End Sub

    Public Function SelectSheet(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer) As Boolean
        Dim tabPage As TabPage
        Dim programSheet As ProgramSheet

        ' タブを参照
        For Each tabPage In MyBase.TabPages
            programSheet = CType(tabPage, ProgramSheet)
            If programSheet.SheetType = sheetType And programSheet.SheetNo = sheetNO Then
                ' 該当するタブを選択
                Me.SelectedTab = tabPage
                Return True
            End If
        Next
        ' The selection is left unchanged when no tab matches.
        Return False    ' not exist such Tab
    End Function

End Class
