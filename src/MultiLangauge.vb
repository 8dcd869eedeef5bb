''' <summary>
''' The language of the screens: AllUser.Lang False is Lao, True is English. The controls that
''' carry a text number in their Tag keep their designer (Lao) text, which SetControlText puts
''' back for Lao. The program holds no English texts for those numbers, so in English they keep
''' their text; the forms set their own English captions and report layouts from Lang.
''' </summary>
Module MultiLangauge
    ' Column headings the forms put into grid layouts.
    Public m_no As String, m_no_e As String, mint As String
    ' Designer text of each tagged control or menu item, recorded the first time it is seen.
    Private LaoText As New Collections.Generic.Dictionary(Of Object, String)

    ''' <summary>Loads the language of the main window at its start.</summary>
    Sub LoadLng()
        Loadlang()
    End Sub

    ''' <summary>Takes over Lang: MDLanguage (0 = Lao, 1 = English) and the column headings.</summary>
    Sub Loadlang()
        MDLanguage = If(Lang, 1, 0)
        If Lang Then
            m_no = "Description (Lao)" : m_no_e = "Description (Eng)" : mint = "Description"
        Else
            m_no = "ເນື້ໃນ (ລາວ)" : m_no_e = "ເນື້ໃນ (ອັງກິດ)" : mint = "ເນື້ໃນ"
        End If
    End Sub

    ''' <summary>Sets the texts of the form's tagged controls and menu items for Lang.</summary>
    Sub SetControlText(ByVal frm As Control)
        For Each c As Control In frm.Controls
            SetText(c)
            If TypeOf c Is ToolStrip Then SetItems(CType(c, ToolStrip).Items)
            SetControlText(c)
        Next
    End Sub

    Private Sub SetItems(ByVal items As ToolStripItemCollection)
        For Each item As ToolStripItem In items
            SetText(item)
            If TypeOf item Is ToolStripDropDownItem Then SetItems(CType(item, ToolStripDropDownItem).DropDownItems)
        Next
    End Sub

    Private Sub SetText(ByVal c As Object)
        If Not IsNumeric(c.Tag) Then Exit Sub
        If Not LaoText.ContainsKey(c) Then LaoText.Add(c, c.Text)
        If Not Lang Then c.Text = LaoText(c)
    End Sub

    ''' <summary>Sets the texts of the windows open inside the main window for Lang.</summary>
    Sub ChgChildForm()
        For Each f As Form In Application.OpenForms
            For Each child As Form In f.MdiChildren
                SetControlText(child)
            Next
        Next
    End Sub
End Module
