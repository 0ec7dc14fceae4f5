Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Holds the merged page styles; LoadPageStyles replaces it on each call, and the combo box is
    ''' filled from its first table.
    ''' </summary>
    Private m_oDtsPageStyles As DataSet

    ''' <summary>
    ''' Rebuilds cboStyles from the style file in the startup folder, merged with a file of the same
    ''' name in the work folder, then reselects sSelectedStyle. It returns an empty string on
    ''' success or when the startup file is missing, and the exception message on failure.
    ''' </summary>
    Private Function LoadPageStyles(ByVal sSelectedStyle As String, ByVal bReload As Boolean) As String
        Dim sResult As String = String.Empty
        Try
            Dim sFile As String = Application.StartupPath
            sFile = FileIO.FileSystem.CombinePath(sFile, StringTable.GetString("", 62267))
            m_oDtsPageStyles = New DataSet(StringTable.GetString("", 58248))
            ' A missing startup-folder file ends the load with an empty result and leaves the
            ' combo box untouched.
            If Dir(sFile, FileAttribute.Normal) = String.Empty Then
                Return String.Empty
            End If
            m_oDtsPageStyles.ReadXml(sFile)

            ' The work-folder file is read inside its own Try, so a bad file there is logged and
            ' the startup styles still load.
            Try
                sFile = My.Computer.FileSystem.CombinePath(AppUtilities.WorkFolder, StringTable.GetString("", 62267))
                If My.Computer.FileSystem.FileExists(sFile) Then
                    Using oUserStyles As New DataSet(StringTable.GetString("", 58995))
                        oUserStyles.ReadXml(sFile)
                        ' When ConvertStyleRows reports a change, the work-folder file is
                        ' rewritten with its schema before being merged in.
                        If ConvertStyleRows(oUserStyles) Then
                            oUserStyles.WriteXml(sFile, XmlWriteMode.WriteSchema)
                        End If
                        m_oDtsPageStyles.Merge(oUserStyles)
                    End Using
                End If
            Catch ex As Exception
                AppUtilities.LogError(ex, StringTable.GetString("", 58782), "", False)
            End Try

            Dim bChanged As Boolean = False
            ' Two columns are added when they are absent: a byte-array column, and a string column
            ' in which every existing row gets a fresh GUID. Either addition marks the set as
            ' changed, so SaveStyleDataSets saves it.
            If Not m_oDtsPageStyles.Tables(0).Columns.Contains(StringTable.GetString("", 58836)) Then
                m_oDtsPageStyles.Tables(0).Columns.Add(StringTable.GetString("", 58836), GetType(Byte()))
                bChanged = True
            End If
            If Not m_oDtsPageStyles.Tables(0).Columns.Contains(StringTable.GetString("", 61411)) Then
                m_oDtsPageStyles.Tables(0).Columns.Add(StringTable.GetString("", 61411), GetType(String))
                For Each oRow As DataRow In m_oDtsPageStyles.Tables(0).Rows
                    oRow(StringTable.GetString("", 61411)) = Guid.NewGuid().ToString()
                Next
                bChanged = True
            End If
            If bChanged Then
                SaveStyleDataSets()
            End If

            cboStyles.Items.Clear()
            ' The indicator text only changes while the indicator is visible, with one text for
            ' reloads and another for first loads.
            If LoadingIndicator.Visible Then
                If bReload Then
                    LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 58014), New String() {})
                Else
                    LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 58690), New String() {})
                End If
            End If

            Dim sFactoryCaption As String = StringTable.GetString("", 62511)
            Dim sCustomCaption As String = StringTable.GetString("", 59674)
            ' A selected name whose upper-case form equals the factory or custom group caption is
            ' cleared, so it cannot select a group header.
            If sSelectedStyle.ToUpper() = sFactoryCaption Then
                sSelectedStyle = String.Empty
            End If
            If sSelectedStyle.ToUpper() = sCustomCaption Then
                sSelectedStyle = String.Empty
            End If

            Dim oRows As DataRow()
            ' Two filtered, sorted selects build the list: the factory group first, then the
            ' custom group.
            oRows = m_oDtsPageStyles.Tables(0).Select(StringTable.GetString("", 57350), StringTable.GetString("", 59386))
            AddStyleItems(oRows, sFactoryCaption, True)
            oRows = m_oDtsPageStyles.Tables(0).Select(StringTable.GetString("", 62269), StringTable.GetString("", 59386))
            AddStyleItems(oRows, sCustomCaption, False)

            ' The first item whose normalized name equals the normalized selection is selected and
            ' kept as m_oLastValidStyle; with no match, no item is selected.
            For i As Integer = 0 To cboStyles.Items.Count - 1
                Dim oItem As StyleItem = CType(cboStyles.Items(i), StyleItem)
                If StringFormatter.Normalize(oItem.StyleName) = StringFormatter.Normalize(sSelectedStyle) Then
                    cboStyles.SelectedItem = oItem
                    m_oLastValidStyle = CType(cboStyles.SelectedItem, StyleItem)
                    Exit For
                End If
            Next
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 62595), "", False)
            sResult = ex.Message
        End Try
        ' sResult stays empty unless the outer Catch stores the exception message.
        Return sResult
    End Function

    ''' <summary>
    ''' Appends one group to cboStyles: a header item built from sCaption, then one item per row
    ''' carrying its colors, optional icon, factory flag and name. An empty array adds nothing, not
    ''' even the header.
    ''' </summary>
    Private Sub AddStyleItems(ByVal oRows As DataRow(), ByVal sCaption As String, ByVal bFactory As Boolean)
        If oRows.Length <> 0 Then
            If bFactory Then
                cboStyles.Items.Add(New StyleItem(sCaption, True, False, StringTable.GetString("", 59902), Nothing))
            Else
                cboStyles.Items.Add(New StyleItem(sCaption, True))
            End If

            For Each oRow As DataRow In oRows
                ' Each row advances the loading progress counter by one and repaints the indicator
                ' while it is visible.
                If LoadingIndicator.Visible Then
                    m_iLoadingProgressCurrent += 1
                    LoadingIndicator.Refresh()
                End If

                Dim oData As New StyleItem.PageStyle2()
                ' Each of the five colors is read from an integer ARGB value in its own column.
                oData.Color1 = Color.FromArgb(CInt(oRow(StringTable.GetString("", 59965))))
                oData.Color2 = Color.FromArgb(CInt(oRow(StringTable.GetString("", 58499))))
                oData.Color3 = Color.FromArgb(CInt(oRow(StringTable.GetString("", 57657))))
                oData.Color4 = Color.FromArgb(CInt(oRow(StringTable.GetString("", 62357))))
                oData.Color5 = Color.FromArgb(CInt(oRow(StringTable.GetString("", 61088))))
                ' A null icon cell leaves Icon unset; otherwise the bytes are turned into an image
                ' by DpiScaler.
                If Not oRow.IsNull(StringTable.GetString("", 58836)) Then
                    Dim aIcon As Byte() = CType(oRow(StringTable.GetString("", 58836)), Byte())
                    oData.Icon = DpiScaler.ImageFromBytes(aIcon, True)
                    aIcon = Nothing
                End If
                oData.IsFactory = ContentSerializer.GetBoolean(oRow, StringTable.GetString("", 59701))
                oData.Name = ContentSerializer.GetString(oRow, StringTable.GetString("", 63114))

                Dim oItem As StyleItem = Nothing
                ' Factory and custom rows use different StyleItem constructors, but both get the
                ' same PageStyle2 data.
                If bFactory Then
                    oItem = New StyleItem(True, oData.Name, False, String.Empty)
                Else
                    oItem = New StyleItem(oData.Name)
                End If
                oItem.Data = oData
                cboStyles.Items.Add(oItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies each factory style's data name onto its combo item's StyleName, skipping header items
    ''' and items without data. It then refreshes the combo so the new names are drawn, and logs any
    ''' error.
    ''' </summary>
    Private Sub SyncStyleNames()
        Try
            For Each oEntry As StyleItem In cboStyles.Items
                Dim oItem As StyleItem = oEntry
                If Not oItem.IsHeader Then
                    Dim oData As StyleItem.PageStyle2 = oItem.Data
                    If oData IsNot Nothing Then
                        If oData.IsFactory Then
                            oItem.StyleName = oData.Name
                        End If
                    End If
                End If
            Next
            cboStyles.Refresh()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 58053), "", False)
        End Try
    End Sub

End Class
