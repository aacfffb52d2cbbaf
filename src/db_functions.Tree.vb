Imports System.IO
Imports System.Text
Imports System.Xml

' Text module trees: one XML format for testxml, UserControl1 and the file import/export.
' <textbaustein><knoten text="" struktur="0|1" status="0|1|2" code="">...</knoten></textbaustein>
Partial Module db_functions

    Public Function XML_To_Tree(ByVal tree As TreeView, ByVal file As String, ByVal hash As Hashtable) As XmlDocument
        Dim doc As New XmlDocument
        ' UTF-16 as Tree_To_XML writes it; modules stored earlier may end in a stray character after the root.
        Dim r As New StreamReader(file, Encoding.Unicode, True)
        Dim s As String = r.ReadToEnd()
        r.Close()
        ' Everything after the last ">" is cut off. A file with no ">" at all gives LastIndexOf
        ' -1, an empty string, and LoadXml throws before the tree is cleared.
        doc.LoadXml(s.Substring(0, s.LastIndexOf(">") + 1))
        tree.Nodes.Clear()
        ' Only the direct knoten children of the root become top-level nodes; deeper ones are
        ' added by the recursion in xml_to_node.
        For Each x As XmlNode In doc.DocumentElement.SelectNodes("knoten")
            tree.Nodes.Add(xml_to_node(x, tree, hash))
        Next
        If tree.Nodes.Count > 0 Then tree.Nodes(0).Expand()
        Return doc
    End Function

    Private Function xml_to_node(ByVal x As XmlNode, ByVal tree As TreeView, ByVal hash As Hashtable) As TreeNode
        ' Every knoten needs all four attributes; a missing one makes .Value throw.
        Dim n As New TreeNode(x.Attributes("text").Value)
        Dim style As FontStyle = FontStyle.Regular
        ' Bold marks a structure node. node_to_xml writes it back as struktur, and branch_text
        ' leaves bold nodes out of the text.
        If x.Attributes("struktur").Value = "1" Then style = FontStyle.Bold
        n.NodeFont = New Font("Arial", tree.Font.Size, style)
        Dim status As String = x.Attributes("status").Value
        ' status is an index into node_status, whose entries are ARGB values; an index outside the
        ' array throws.
        n.ForeColor = Color.FromArgb(node_status(CInt(status)))
        Dim code As String = x.Attributes("code").Value
        ' The code is kept in Tag as well, so get_code finds it even when no hashtable is passed.
        n.Tag = code
        If Not hash Is Nothing Then
            Dim sa As s_attrib
            sa.codice = code
            sa.colore = status
            ' The hashtable is keyed by the TreeNode object itself and holds a copy of the
            ' structure.
            hash(n) = sa
        End If
        For Each c As XmlNode In x.SelectNodes("knoten")
            n.Nodes.Add(xml_to_node(c, tree, hash))
        Next
        Return n
    End Function

    Public Sub Tree_To_XML(ByVal root As TreeNode, ByVal file As String, ByVal hash As Hashtable)
        Dim doc As New XmlDocument
        ' The declaration says utf-16 to match the StreamWriter's Unicode encoding.
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-16", Nothing))
        doc.AppendChild(doc.CreateElement("textbaustein"))
        ' Only root and its branch are written, as the single top-level knoten.
        node_to_xml(root, doc.DocumentElement, hash)
        ' UTF-16, as db_file reads and writes the file.
        Dim w As New StreamWriter(file, False, Encoding.Unicode)
        doc.Save(w)
        w.Close()
    End Sub

    Private Sub node_to_xml(ByVal n As TreeNode, ByVal parent As XmlElement, ByVal hash As Hashtable)
        Dim x As XmlElement = parent.OwnerDocument.CreateElement("knoten")
        x.SetAttribute("text", n.Text)
        ' A node with no NodeFont of its own counts as a content node and gets "0".
        x.SetAttribute("struktur", IIf(Not n.NodeFont Is Nothing AndAlso n.NodeFont.Bold, "1", "0"))
        ' This reverses the lookup in xml_to_node. A colour not found in node_status gives -1 and
        ' is saved as status 0.
        Dim status As Integer = Array.IndexOf(node_status, n.ForeColor.ToArgb)
        If status < 0 Then status = 0
        x.SetAttribute("status", status.ToString)
        x.SetAttribute("code", get_code(n, hash))
        parent.AppendChild(x)
        For Each c As TreeNode In n.Nodes
            node_to_xml(c, x, hash)
        Next
    End Sub

    Private Function get_code(ByVal n As TreeNode, ByVal hash As Hashtable) As String
        ' & "" turns a missing code into "", so callers never get Nothing.
        If Not hash Is Nothing AndAlso hash.Contains(n) Then Return CType(hash(n), s_attrib).codice & ""
        Return n.Tag & ""
    End Function

    Public Sub save_code_to_hashtable(ByVal node As TreeNode, ByVal code As String, ByVal ht As Hashtable)
        If node Is Nothing Then Exit Sub
        Dim sa As s_attrib
        ' s_attrib is a value type, so the entry is copied out, changed and stored back. Otherwise
        ' the colour already held for the node would be lost, and changing the copy alone would
        ' not reach the table.
        If ht.Contains(node) Then sa = ht(node)
        sa.codice = code
        ht(node) = sa
        ' The Tag goes with clones (copy, paste, undo); sync_hash reads it back.
        node.Tag = code
    End Sub

    Public Sub save_color_to_hashtable(ByVal node As TreeNode, ByVal colour As String, ByVal ht As Hashtable)
        If node Is Nothing Then Exit Sub
        Dim sa As s_attrib
        If ht.Contains(node) Then sa = ht(node)
        sa.colore = colour
        ht(node) = sa
    End Sub

    ' colore "0" In Bearbeitung, "1" Freigegeben, "2" Bearbeitet (index into node_status).
    Public Sub set_node_color(ByVal node As TreeNode, ByVal colore As String, ByVal ht As Hashtable)
        ' CInt needs a numeric colore within the node_status range, or this line throws.
        node.ForeColor = Color.FromArgb(node_status(CInt(colore)))
        save_color_to_hashtable(node, colore, ht)
    End Sub

    Public Sub search_code(ByVal tv As TreeView, ByVal code As String, ByVal ht As Hashtable)
        ' Both sides are lowercased, so the match ignores case. find_code searches depth-first in
        ' tree order and returns the first match.
        Dim n As TreeNode = find_code(tv.Nodes, LCase(code), ht)
        If Not n Is Nothing Then
            ' EnsureVisible expands the parents and scrolls the node into view; Select then gives
            ' the tree the focus so the selection shows.
            n.EnsureVisible()
            n.Expand()
            tv.SelectedNode = n
            tv.Select()
        End If
    End Sub

    Private Function find_code(ByVal nodes As TreeNodeCollection, ByVal code As String, ByVal ht As Hashtable) As TreeNode
        For Each n As TreeNode In nodes
            If LCase(get_code(n, ht)) = code Then Return n
            Dim f As TreeNode = find_code(n.Nodes, code, ht)
            If Not f Is Nothing Then Return f
        Next
        Return Nothing
    End Function

    ' The text of the node, or of the node and its whole branch (one line per content node).
    Public Function get_text_from_tree(ByVal node As TreeNode, ByVal whole_branch As Boolean) As String
        If node Is Nothing Then Return Nothing
        If Not whole_branch Then Return node.Text
        Dim sb As New StringBuilder
        branch_text(node, sb)
        ' A branch made only of bold structure nodes gives Nothing rather than "".
        If sb.Length = 0 Then Return Nothing
        Return sb.ToString
    End Function

    Private Sub branch_text(ByVal node As TreeNode, ByVal sb As StringBuilder)
        ' Bold nodes add no line, but their children are still visited: a bold "A" with children
        ' "x" and "y" gives "x", a line break, then "y".
        If node.NodeFont Is Nothing OrElse Not node.NodeFont.Bold Then
            ' The line break goes only between lines, so the text has no trailing newline.
            If sb.Length > 0 Then sb.Append(vbCrLf)
            sb.Append(node.Text)
        End If
        For Each c As TreeNode In node.Nodes
            branch_text(c, sb)
        Next
    End Sub

End Module
