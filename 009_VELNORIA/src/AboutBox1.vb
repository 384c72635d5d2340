Public NotInheritable Class AboutBox1
    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Version3 As String
        Dim Title As String
        Dim mainform As MDIParent

        ' Owner must be an MDIParent: another form type makes CType throw, and a form shown
        ' without an owner leaves mainform Nothing, so the later VELNORIA_Rev and plugin reads
        ' fail.
        mainform = CType(Owner, MDIParent)

        If My.Application.Info.Title <> "" Then
            Title = My.Application.Info.Title
        Else
            Title = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' Product Name
        LabelProductName.Text = My.Application.Info.ProductName

        ' The manager is bound to this form's own resources, so ApplyResources below reapplies the
        ' version label's localized properties from them.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox1))

        ' Version Information
        ' ※コードからフォーム内のコントロールにreosources指定できない
        resources.ApplyResources(LabelVersion, "LabelVersion")
        ' ApplyResources above resets Text from the resources, so this assignment must come after
        ' it. The label shows the host's VELNORIA_Rev, not the assembly version.
        LabelVersion.Text = mainform.VELNORIA_Rev

        ' Copyright Info
        LabelCopyright.Text = My.Application.Info.Copyright

        ' Company Name
        LabelCompanyName.Text = My.Application.Info.CompanyName

        ' リソースから読み込む
        Dim r As New System.Resources.ResourceManager( _
            My.Resources.Resources.ResourceManager.BaseName, _
            System.Reflection.Assembly.GetExecutingAssembly())

        ' Clear removes both items and columns, so the columns are rebuilt on each load and the
        ' executable row added next always lands at index 0.
        Dim _listView As ListView = Me.ListViewInfo
        With _listView
            .Clear()
            ' Details view is what makes the columns and the subitems added later visible; the
            ' headers come from string resources and so follow the UI culture, with widths 80, 60
            ' and 200 for name, version and description.
            .View = View.Details

            '列を追加する
            '（Textにタイトル、Widthに幅を指定する）
            .Columns.Add(r.GetString("ListViewInfo_Col1"), 80)
            .Columns.Add(r.GetString("ListViewInfo_Col2"), 60)
            .Columns.Add(r.GetString("ListViewInfo_Col3"), 200)
        End With
        '   items within ListView()
        ListViewInfo.Items.Add(My.Application.Info.AssemblyName & ".exe")
        ListViewInfo.Items(0).SubItems.Add(GetVersion3(My.Application.Info.Version.ToString))
        ListViewInfo.Items(0).SubItems.Add(My.Application.Info.Title)

        ' text DLL
        If mainform.pluginTXT IsNot Nothing Then
            ' Each non-null plugin appends one row in this fixed order, and the declared type of
            ' each field selects the matching Disp_DLLInfo overload at compile time.
            Disp_DLLInfo(mainform.pluginTXT)
        End If

        ' communication DLL
        If mainform.pluginCMP IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginCMP)
        End If

        ' time trigger event DLL
        If mainform.pluginEVT IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginEVT)
        End If

        ' display DLL
        If mainform.pluginMOD IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginMOD)
        End If

        ' parameter expression DLL
        If mainform.pluginPAR IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginPAR)
        End If

        ' maintenance DLL
        If mainform.pluginMNT IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginMNT)
        End If

        ' black out DLL
        If mainform.pluginBLK IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginBLK)
        End If

        ' import/export recipe DLL
        If mainform.pluginYSP IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginYSP)
        End If

        ' data converter DLL
        If mainform.pluginCNV IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginCNV)
        End If

        ' check point DLL
        If mainform.pluginCHK IsNot Nothing Then
            Disp_DLLInfo(mainform.pluginCHK)
        End If

    End Sub

    ''' <summary>
    ''' OK sets no DialogResult before closing the form.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Appends the plugin's name as a new row, then finds that row as the last item, Count - 1, and
    ''' adds version and description as subitems so they land under the second and third columns.
    ''' The null check makes a missing plugin add nothing; each overload below repeats this body for
    ''' a different plugin interface.
    ''' </summary>
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.ILANNOMEX)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.IGARVOVEX)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.ICYVILOR)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.ISOLRELIX)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.ITELDATOR)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.IELLEZA)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.ISYVEVIA)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.IYSS_BLK)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.IYSS_YSP)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Sub Disp_DLLInfo(ByVal plugin As YSSAddin.ITELDATEC)
        If plugin Is Nothing Then
            Exit Sub
        End If
        ListViewInfo.Items.Add(plugin.Name)

        Dim itemcount As Integer
        itemcount = ListViewInfo.Items.Count - 1

        ListViewInfo.Items(itemcount).SubItems.Add(GetVersion3(plugin.Version))
        ListViewInfo.Items(itemcount).SubItems.Add(plugin.Description)

    End Sub
    Private Function GetVersion3(ByVal Ver As String) As String
        Dim SplStr() As String
        SplStr = Ver.Split("."c)

        GetVersion3 = SplStr(0) + "." + SplStr(1).PadLeft(2, "0"c) + "." + SplStr(2).PadLeft(2, "0"c)

    End Function

End Class
