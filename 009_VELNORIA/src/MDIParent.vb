' Part of the MDI parent form that acts as the add-in host. It passes cursor changes to the form
' and switches the tool type. It exposes system data held in m_YSS_Data and keeps the title and
' file window in step with the file name.
Imports YSSAddin
Partial Public Class MDIParent
    Implements IYSS_Host

    WriteOnly Property CursorSet() As Cursor Implements YSSAddin.IYSS_Host.CursorSet
        Set(Value As Cursor)
            Me.Cursor = Value
        End Set
    End Property

    ''' <summary>
    ''' ツール分類設定
    ''' </summary>
    Public Property VELNORIAToolType() As TOOL_TYPE
        Set(ByVal value As TOOL_TYPE)
            ' Assigning the current type again does nothing, so default data is rebuilt only on a
            ' real change.
            If _ToolType <> value Then
                _ToolType = value
                CreateDefaultData()
                _Comm.ToolType = _ToolType
            End If
        End Set
        Get
            Return _ToolType
        End Get
    End Property

    Public Property SystemData() As YSS_SystemData
        Set(ByVal value As YSS_SystemData)
            m_YSS_Data.SystemData = value
        End Set
        Get
            Return m_YSS_Data.SystemData
        End Get
    End Property
    Public Property FileName As String Implements YSSAddin.IYSS_Host.FileName
        Set(value As String)
            ' In this branch the name only changes the title and is not stored, so the getter
            ' keeps returning the earlier name.
            If pluginCHK.IsRun Then
                If String.IsNullOrEmpty(value) Then
                    Me.Text = My.Resources.TOOLTYPE_CHECK
                Else
                    Me.Text = String.Concat(My.Resources.TOOLTYPE_CHECK, " [", value, "]")
                End If
            Else
                m_YSS_Data.FileName = value
                Dim stFilename As String
                ' A null or empty name shows the default folder name, while the stored value stays
                ' empty.
                stFilename = CStr(IIf(String.IsNullOrEmpty(m_YSS_Data.FileName), _
                                      My.Resources.FOLDER_DEFAULT_NAME, _
                                      m_YSS_Data.FileName))
                ' The bracketed name is shown only when ParameterData has two or more entries.
                If m_YSS_Data.ParameterData.Length > 1 Then
                    Me.Text = String.Concat(My.Resources.TOOLTYPE_SETTING, " [", stFilename, "]")
                Else
                    Me.Text = My.Resources.TOOLTYPE_SETTING
                End If

                ' The file window is refreshed only once it exists.
                If Not IsNothing(_filewindow) Then
                    _filewindow.RefleshFileName(stFilename)
                End If
            End If
        End Set
        Get
            Return (m_YSS_Data.FileName)
        End Get
    End Property

End Class
