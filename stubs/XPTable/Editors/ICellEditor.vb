' Stand-in for XPTable (no registry serves it), written from the repository's calls only.
' ICellEditor is the type a column names for its in-place editor; the stand-in edits nothing in
' place, so the columns it serves all answer Nothing.

Namespace XPTable.Editors

    Public Interface ICellEditor
    End Interface

End Namespace
