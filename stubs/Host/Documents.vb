' Stand-in for the host's document management: the document window (TORTERIO.BLL.DRARALIO.FDoc),
' the registration of document categories and words (TORTERIO.BLL.FMDocuments) and the document
' server settings (DocServerLib.DocServer). Documents are files registered in ixdoc (path, label,
' ext) and linked to a key through t_doc_ext (category, word, rkv_id). The document server itself is
' not rebuilt: its settings are kept, files stay where they are.
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL.DRARALIO

    ''' <summary>Lists the documents linked to one key; adds and removes links where allowed.</summary>
    Public Class FDoc
        Inherits Form

        Private ReadOnly m_ds As TORTERIODataSource
        Private ReadOnly m_category As Integer
        Private ReadOnly m_word As Integer
        Private ReadOnly m_key As String
        Private ReadOnly m_bearbeiten As Boolean
        Private ReadOnly m_dokPfad As String
        Private ReadOnly m_grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoGenerateColumns = False}
        Private ReadOnly m_path As New TextBox With {.Width = 400}
        Private ReadOnly m_add As New LinkLabel With {.Text = "Dokument hinzufügen", .AutoSize = True, .Margin = New Padding(3, 6, 3, 0)}
        Private ReadOnly m_addPanel As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}

        ''' <summary>bearbeiten: documents may be added and removed; dokPfad: the folder the file dialog starts in.</summary>
        Public Sub New(ds As TORTERIODataSource, pluginManager As PlugInManager, category As Integer, word As Integer, key As Object,
                       bearbeiten As Boolean, Optional dokPfad As String = "")
            m_ds = ds
            m_category = category
            m_word = word
            m_key = Convert.ToString(key)
            m_bearbeiten = bearbeiten
            m_dokPfad = dokPfad
            Text = "Dokumente " & m_key
            Size = New Size(700, 400)
            StartPosition = FormStartPosition.CenterParent
            m_grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colLabel", .HeaderText = "Dokument", .DataPropertyName = "label", .Width = 220})
            m_grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colExt", .HeaderText = "Typ", .DataPropertyName = "ext", .Width = 50})
            m_grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colPath", .HeaderText = "Ablage", .DataPropertyName = "path",
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            Dim remove As New DataGridViewLinkColumn With {.Name = "colEntfernen", .HeaderText = "", .Width = 80}
            m_grid.Columns.Add(remove)
            remove.Text = "Entfernen"
            remove.UseColumnTextForLinkValue = True
            m_addPanel.Controls.AddRange({m_path, m_add})
            Controls.AddRange({m_grid, m_addPanel})
            AddHandler m_add.LinkClicked, Sub() AddDocument()
            AddHandler m_grid.CellContentClick, AddressOf Grid_CellContentClick
            AddHandler m_grid.CellDoubleClick, AddressOf Grid_CellDoubleClick
        End Sub

        Public Property DocServerPath As String
        Public Property DocServerVerifyPath As String
        Public Property DocServerTimeOut As Integer
        Public Property DocServerUse As Boolean
        Public Property UseDatabaseForDocuments As Boolean
        Public Property ShowAddLink As Boolean = True
        Public Property ShowEntfernenColumn As Boolean = True

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            m_addPanel.Visible = ShowAddLink AndAlso m_bearbeiten
            m_grid.Columns("colEntfernen").Visible = ShowEntfernenColumn AndAlso m_bearbeiten
            LoadDocuments()
        End Sub

        Private Sub LoadDocuments()
            m_grid.DataSource = m_ds.RunQuery("select d.id, d.label, d.ext, d.path from t_doc_ext e join ixdoc d on d.id = e.docid " &
                "where e.categoryid = @cat and e.wid = @wid and e.rkv_id = @key order by d.label", Keys())
        End Sub

        ''' <summary>Registers the file named in the path box (or chosen in the file dialog) and links it to the key.</summary>
        Private Sub AddDocument()
            If m_path.Text.Trim() = "" Then
                Using dlg As New OpenFileDialog With {.InitialDirectory = m_dokPfad}
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
                    m_path.Text = dlg.FileName
                End Using
            End If
            Dim file = m_path.Text.Trim()
            m_ds.ExcecuteNonQuery("insert into ixdoc (id, path, label, ext) select coalesce(max(id), 0) + 1, @path, @label, @ext from ixdoc",
                {m_ds.GetNewParameter("@path", IO.Path.GetDirectoryName(file)), m_ds.GetNewParameter("@label", IO.Path.GetFileNameWithoutExtension(file)),
                 m_ds.GetNewParameter("@ext", IO.Path.GetExtension(file).TrimStart("."c))})
            m_ds.ExcecuteNonQuery("insert into t_doc_ext (docid, categoryid, wid, rkv_id) select max(id), @cat, @wid, @key from ixdoc", Keys())
            m_path.Text = ""
            LoadDocuments()
        End Sub

        Private Sub Grid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse m_grid.Columns(e.ColumnIndex).Name <> "colEntfernen" Then Return
            Dim id = DirectCast(m_grid.Rows(e.RowIndex).DataBoundItem, DataRowView)("id")
            m_ds.ExcecuteNonQuery("delete from t_doc_ext where docid = @id and categoryid = @cat and wid = @wid and rkv_id = @key",
                Keys().Concat({m_ds.GetNewParameter("@id", id)}).ToArray())
            LoadDocuments()
        End Sub

        ''' <summary>Opens a document with the program registered for its type.</summary>
        Private Sub Grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 Then Return
            Dim row = DirectCast(m_grid.Rows(e.RowIndex).DataBoundItem, DataRowView)
            Dim file = IO.Path.Combine(Convert.ToString(row("path")), row("label") & "." & row("ext"))
            Try
                Process.Start(file)
            Catch ex As Exception
                LogHandler.ShowError(GetType(FDoc), "Das Dokument kann nicht geöffnet werden: " & file, ex)
            End Try
        End Sub

        Private Function Keys() As Data.Common.DbParameter()
            Return {m_ds.GetNewParameter("@cat", m_category), m_ds.GetNewParameter("@wid", m_word), m_ds.GetNewParameter("@key", m_key)}
        End Function
    End Class

End Namespace

Namespace TORTERIO.BLL

    ''' <summary>Registers document categories and words (the kinds of document a category holds).</summary>
    Public Class FMDocuments
        Public Shared Sub CreateCategory(ds As TORTERIODataSource, id As Integer, name As String, bezeichnung As String, skey As String)
            ds.ExcecuteNonQuery("insert into ixdoccategory (id, name, bezeichnung, skey) select @id, @name, @bez, @skey " &
                "where not exists (select 1 from ixdoccategory where id = @id)",
                {ds.GetNewParameter("@id", id), ds.GetNewParameter("@name", name), ds.GetNewParameter("@bez", bezeichnung), ds.GetNewParameter("@skey", skey)})
        End Sub

        Public Shared Sub CreateWord(ds As TORTERIODataSource, categoryId As Integer, wid As Integer, name As String)
            ds.ExcecuteNonQuery("insert into ixdocword (categoryid, wid, name) select @cat, @wid, @name " &
                "where not exists (select 1 from ixdocword where categoryid = @cat and wid = @wid)",
                {ds.GetNewParameter("@cat", categoryId), ds.GetNewParameter("@wid", wid), ds.GetNewParameter("@name", name)})
        End Sub
    End Class

End Namespace

Namespace DocServerLib

    ''' <summary>The document server settings, read from the host's settings.</summary>
    Public Class DocServer
        Public Shared ReadOnly Property SettingDocServerPath As String
            Get
                Return TORTERIO.PropertyService.Get("RKVView.Documents.DocServerPath", "L:\RKVView_Dokumente")
            End Get
        End Property

        Public Shared ReadOnly Property SettingDocServerVerifyPath As String
            Get
                Return TORTERIO.PropertyService.Get("RKVView.Documents.DocServerVerifyPath", "L:\RKVView_Dokumente\Verify")
            End Get
        End Property

        Public Shared ReadOnly Property SettingDocServerTimeOut As Integer
            Get
                Return TORTERIO.PropertyService.Get("RKVView.Documents.Timeout", 120)
            End Get
        End Property

        Public Shared ReadOnly Property SettingUseDocServer As Boolean
            Get
                Return TORTERIO.PropertyService.Get("RKVView.Documents.UseDocServer", True)
            End Get
        End Property
    End Class

End Namespace
