Option Strict On
Option Explicit On 

Imports System.IO

#Region "tree schema class"

''' <summary>
''' Shared helpers that build the schema tree from text and read and write its form-print and DB map
''' files. All paths are relative to the root node.
''' </summary>
Public Class clsTreeS
    Private Shared msNextLine As String
    Private Shared mndError As clsNodeS


    'it will build the schema tree from the  string containing the schema
    'it returns a ptr to the root schema node
    'supposing that tvc will be cleared before calling this
    Public Shared Function BuildSchemaTree(ByVal tvc As TreeView, _
                        ByVal sSchema As String, _
                        ByVal sDocName As String) As clsNodeS
        Dim nd As clsNodeS = Nothing
        If sSchema Is Nothing OrElse sSchema.Length = 0 Then Return Nothing
        Try
            Dim sr As New IO.StringReader(sSchema)
            ' Clear the look-ahead so nothing left over from an earlier or failed build leaks into
            ' this tree.
            msNextLine = ""

            tvc.BeginUpdate()
            tvc.Nodes.Clear()
            ' The root is built from a fixed system start line so it gets the same node type as
            ' the other system nodes; its Text is then replaced by the document name.
            nd = New clsNodeS("A??*LS*0000*9999**Root")
            tvc.Nodes.Add(nd)
            nd.Text = sDocName
            NewTree(sr, nd)
            tvc.EndUpdate()
            sr.Close()
        Catch ex As Exception
            tvc.EndUpdate()
            MsgBox("Could not build Schema Tree:" & ex.Message, MsgBoxStyle.Critical)
        End Try
        ' On failure the error is only shown and the partly built root is still returned, so
        ' Nothing means only that the schema text was empty.
        Return nd
    End Function
    Public Shared Function AddFormMap(ByVal ndRoot As clsNodeS, ByVal sMapFile As String, _
                    ByVal oSchema As clsReadBinFiles) As Boolean
        Dim sMap As String = ""
        Dim bOk As Boolean = False

        bOk = False
        'read print instruction

        If oSchema.ReadTemplateFile(sMapFile, sMap) Then
            bOk = AddFormMapFromString(ndRoot, sMap)
        End If
        Return bOk
    End Function
    Public Shared Function AddFormMapFromString(ByVal ndRoot As clsNodeS, ByVal sMap As String) As Boolean
        Dim bOk As Boolean = False
        If ndRoot Is Nothing Then Return bOk
        If sMap Is Nothing Then Return bOk
        If sMap.Length = 0 Then Return bOk

        ' Existing print items are cleared only after the guards pass, so a null or empty map
        ' leaves the old items in place.
        RemoveFormMap(ndRoot)

        Dim sr As New IO.StringReader(sMap)
        Dim s As String
        Try
            bOk = True
            ' Blank lines are skipped; reading stops at the first line whose update returns False,
            ' and that result is returned.
            Do While bOk = True
                s = sr.ReadLine()
                If s Is Nothing Then Exit Do
                If s.Length > 0 Then
                    bOk = UpdateNodePrintMap(ndRoot, s)
                End If
            Loop
        Catch ex As Exception
            Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.AddFormMapFromString-Could not build Form Print map.")
        Finally
            sr.Close()
        End Try

        Return bOk
    End Function
    Public Shared Sub RemoveFormMap(ByVal ndRoot As clsNodeS)
        If ndRoot Is Nothing Then Return
        ndRoot.ClearPrintInstruction()

        Dim ndChild As clsNodeS
        ndChild = CType(ndRoot.FirstNode, clsNodeS)
        Do While Not ndChild Is Nothing
            RemoveFormMap(ndChild)
            ndChild = CType(ndChild.NextNode, clsNodeS)
        Loop
    End Sub
    Public Shared Function AddDbMap(ByVal ndRoot As clsNodeS, ByVal sDbMapFile As String, _
                    ByVal oSchema As clsReadBinFiles) As Boolean
        Dim sMap As String = ""
        Dim bOk As Boolean = False

        bOk = False
        'read db mapping instruction

        If oSchema.ReadTemplateFile(sDbMapFile, sMap) Then
            bOk = AddDbMapFromString(ndRoot, sMap)
        End If
        Return bOk
    End Function
    Public Shared Function AddDbMapFromString(ByVal ndRoot As clsNodeS, ByVal sMap As String) As Boolean
        ' Unlike the form map, the old DB mappings are cleared before the guards, so even an empty
        ' map removes them.
        RemoveDbMap(ndRoot)
        Dim bOk As Boolean = False
        If ndRoot Is Nothing Then Return bOk
        If sMap Is Nothing Then Return bOk
        If sMap.Length = 0 Then Return bOk

        Dim sr As New IO.StringReader(sMap)
        Dim s As String
        Try
            bOk = True
            Do While bOk = True
                s = sr.ReadLine()
                If s Is Nothing Then Exit Do
                If s.Length > 0 Then
                    bOk = AddNodeDbMap(ndRoot, s)
                End If
            Loop
        Catch ex As Exception
            Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.AddDbMapFromString-Could not build DB mapping instruction.")
        Finally
            sr.Close()
        End Try

        Return bOk
    End Function
    Public Shared Sub RemoveDbMap(ByVal ndRoot As clsNodeS)
        If ndRoot Is Nothing Then Return
        ndRoot.ClearDbMapping()

        Dim ndChild As clsNodeS
        ndChild = CType(ndRoot.FirstNode, clsNodeS)
        Do While Not ndChild Is Nothing
            RemoveDbMap(ndChild)
            ndChild = CType(ndChild.NextNode, clsNodeS)
        Loop
    End Sub

    'writing the schemas to the file
    Public Shared Sub WriteSchema2File(ByVal ndRoot As clsNodeS, ByVal sFile As String)
        ' CreateNew throws if sFile already exists, so callers must remove it or pick a new name
        ' first.
        Dim fst As New IO.FileStream(sFile, IO.FileMode.CreateNew, IO.FileAccess.Write, IO.FileShare.None)
        Dim sw As New IO.StreamWriter(fst)

        WriteTreeS(ndRoot, sw)

        sw.Close()
        fst.Close()
    End Sub
    Public Shared Sub WriteFormMap2File(ByVal ndRoot As clsNodeS, ByVal sFile As String)
        Dim fst As New IO.FileStream(sFile, IO.FileMode.CreateNew, IO.FileAccess.Write, IO.FileShare.None)
        Dim sw As New IO.StreamWriter(fst)

        Try
            WritePrintTreeS(ndRoot, sw)
        Finally
            sw.Close()
            fst.Close()
        End Try
    End Sub
    Public Shared Sub WriteDbMap2File(ByVal ndRoot As clsNodeS, ByVal sFile As String)
        Dim fst As New IO.FileStream(sFile, IO.FileMode.CreateNew, IO.FileAccess.Write, IO.FileShare.None)
        Dim sw As New IO.StreamWriter(fst)

        WriteDbTreeS(ndRoot, sw)

        sw.Close()
        fst.Close()
    End Sub

#Region "Private Support Function"
    'build a schema tree out of the schema text
    Private Shared Sub NewTree(ByVal oReader As IO.StringReader, ByVal ndRoot As clsNodeS)
        Dim ndChild As clsNodeS = Nothing
        Dim ndLast As clsNodeS = Nothing
        Dim sp() As String
        Dim sline1, sline2 As String

        Do While True
            sline1 = ""
            sline2 = ""

            ' ReadNextLine returns "" only at end of input, so two empty lines mean the text is
            ' used up and this level ends.
            ReadNextTwoLines(oReader, sline1, sline2)
            If sline1.Length = 0 And sline2.Length = 0 Then Exit Do
            ' Lines starting with ' are skipped. ReadNextLine has already trimmed them and dropped
            ' blank and ';' lines.
            If sline1.Substring(0, 1) = "'" Then Continue Do
            sp = Split(sline1, "*")
            If sp(0) = "???" Then Continue Do
            Select Case sp(0)
                Case "A??"
                    'schema node
                    Select Case sp(1)
                        ' Opening marker: the new node is added here and the recursive call reads
                        ' its body until the matching close marker, so markers must nest properly.
                        Case "LS", "ELS", "ESS", "HLS"
                            ndChild = New clsNodeS(sline1, sline2)
                            ndRoot.Nodes.Add(ndChild)
                            NewTree(oReader, ndChild)
                        ' Close marker: it ends only the current recursion level and returns to
                        ' the parent's loop.
                        Case "LE", "HLE", "ELE", "ESE"
                            Exit Do
                        Case Else
                            Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.NewTree-Invalid system node:" & _
                                                sline1)
                    End Select
                ' An A01 line attaches to the last node created at this level, so it must follow a
                ' node line; a node from a nested level does not count.
                Case "A01"
                    'data element of x12
                    ndChild.AddSubDataElement(sline1)

                Case Else
                    ' Any other line needs a second '*' field that is numeric and fits in a Short.
                    ' 0 starts a segment; any other value is a data element of the last segment at
                    ' this level, so a segment must come first.
                    If IsNumeric(sp(1)) Then
                        If CType(sp(1), Short) = 0 Then
                            'new segment
                            ndLast = New clsNodeS(sline1, sline2)
                            ndRoot.Nodes.Add(ndLast)
                        Else
                            'data element of edi x12 standard
                            ndChild = New clsNodeS(sline1, sline2)
                            ndLast.Nodes.Add(ndChild)
                        End If
                    Else
                        Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.NewTree-Unknown segment:" & _
                                                sline1)
                    End If
            End Select
        Loop
    End Sub
    'if given line(s1) is start of a segment/de define
    'ts line #1 -- start of a define(2 lines, reserved for print instruciton
    'line 2 -- these two lines can be read by  .ReadLine() directly
    '.This sub is used to read line by line
    'if a line does not start with a *, it is printed as is
    'if it starts widh * and 2nd * is A??, it is schema element
    'if 2nd * is not A??, assume. It is print instruction
    Private Shared Sub ReadNextTwoLines(ByVal oReader As IO.StringReader, ByRef s1 As String, ByRef s2 As String)


        ' msNextLine is Shared, so it carries state across calls and trees; only one schema can be
        ' read at a time, and it must be reset before each build.
        If msNextLine.Length > 0 Then
            s1 = msNextLine
            msNextLine = ""
        Else
            s1 = ReadNextLine(oReader)
        End If

        ' Look-ahead: the line after a definition is read now. If it splits on '*' into more than
        ' two fields and starts with A?? then PRT or MAP (any case), it becomes s2. Otherwise it
        ' is kept in msNextLine and returned as s1 by the next call.
        msNextLine = ReadNextLine(oReader)
        s2 = ""
        If msNextLine.Length > 0 Then
            Dim s() As String = msNextLine.Split("*"c)
            If s.Length > 2 Then
                If s(0).ToUpper = "A??" AndAlso
                        (s(1).ToUpper = "PRT" Or s(1).ToUpper = "MAP") Then
                    s2 = msNextLine
                    msNextLine = ""
                End If
            End If
        End If
    End Sub
    Private Shared Function ReadNextLine(ByVal oReader As IO.StringReader) As String
        Dim s As String = ""

        Do While True
            s = oReader.ReadLine()
            If s Is Nothing Then
                s = ""
                Exit Do
            End If
            s = s.Trim
            If s.Length > 0 AndAlso s.Substring(0, 1) <> ";" Then Exit Do
            'if comment line, skip
        Loop
        Return s
    End Function
    'write the schema tree to the stream
    '.the writingh assume the schema tree has been build and validated
    Private Shared Sub WriteTreeS(ByVal ndRoot As clsNodeS, ByVal oWriter As IO.StreamWriter)
        If ndRoot Is Nothing Then Return
        Dim s As String
        ' A DE writes only its start line. A segment writes its start line and children but no end
        ' line. Every other node writes start, children and end.
        Select Case ndRoot.SnodeType
            Case SDNode.DE       'data element 
                'write current node only
                s = ndRoot.NodeStart
                If s.Length > 0 Then oWriter.WriteLine(s)
            Case SDNode.Segment      'segment header

                'here we are not replicating the segment body,which is
                '.delivered by sending system as de.
                s = ndRoot.NodeStart
                If s.Length > 0 Then oWriter.WriteLine(s)

                'write child nodes (repeat right sibling and right child
                Dim ndChild As clsNodeS
                ndChild = CType(ndRoot.FirstNode, clsNodeS)
                Do While Not ndChild Is Nothing
                    WriteTreeS(ndChild, oWriter)
                    ndChild = CType(ndChild.NextNode, clsNodeS)
                Loop
            Case Else
                s = ndRoot.NodeStart
                If s.Length > 0 Then oWriter.WriteLine(s)
                If ndRoot.SnodeType <> SDNode.DE And _
                            ndRoot.SnodeType <> SDNode.Segment Then
                    Dim ndChild As clsNodeS
                    ndChild = CType(ndRoot.FirstNode, clsNodeS)
                    Do While Not ndChild Is Nothing
                        WriteTreeS(ndChild, oWriter)
                        ndChild = CType(ndChild.NextNode, clsNodeS)
                    Loop
                End If
                s = ndRoot.NodeEnd
                If s.Length > 0 Then oWriter.WriteLine(s)

        End Select
    End Sub
    Private Shared Sub WritePrintTreeS(ByVal ndRoot As clsNodeS, ByVal oWriter As IO.StreamWriter)
        If ndRoot Is Nothing Then Return
        Dim s As String
        Dim sp() As String
        Dim nRemain As Integer
        Dim ndChild As clsNodeS

        'these worth to be write
        'seg and de node may have print instructions on the headeer
        'segment node will have print instruction on the end of seg line
        s = ndRoot.PrintInstruction
        If s.Length > 0 Then
            sp = s.Split("*"c)
            ' PrintInstruction holds items of 7 '*' fields each, so the field count must be a
            ' multiple of 7. Example: 14 fields give two output lines.
            If sp.Length Mod 7 = 0 Then
                nRemain = 0
                Dim sPath As String = ""
                s = GetNodePath(sPath, ndRoot)
                Do While nRemain < sp.Length
                    ' The node path is appended as the 8th field, giving the layout
                    ' UpdateNodePrintMap requires. The fields must not contain '*' themselves.
                    oWriter.WriteLine(sp(nRemain) & "*" & sp(nRemain + 1) & "*" & sp(nRemain + 2) & "*" & _
                                sp(nRemain + 3) & "*" & sp(nRemain + 4) & "*" & sp(nRemain + 5) & "*" & _
                                sp(nRemain + 6) & "*" & s)
                    nRemain += 7
                Loop
            Else
                Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.WritePrintTreeS-Invalid print instruction:" & s)
            End If
        End If

        'write child node print instruction
        ndChild = CType(ndRoot.FirstNode, clsNodeS)
        Do While Not ndChild Is Nothing
            WritePrintTreeS(ndChild, oWriter)
            ndChild = CType(ndChild.NextNode, clsNodeS)
        Loop
    End Sub
    'get node path from given child node to given root node
    Private Shared Function GetNodePath(ByRef sPath As String, ByVal ndDE As clsNodeS) As String
        'get child index
        Dim n As Integer = 0
        Dim nd As clsNodeS
        nd = ndDE
        Do While Not nd.PrevNode Is Nothing
            n += 1
            nd = CType(nd.PrevNode, clsNodeS)
        Loop
        ' Each level's entry is the number of previous siblings, and the recursion prepends the
        ' parent's entry. Example: the third child of the root's second child gives "0,1,2". The
        ' result is never empty.
        Dim sNode As String = n.ToString & sPath
        If Not ndDE.Parent() Is Nothing Then
            sNode = GetNodePath(("," & sNode), CType(ndDE.Parent(), clsNodeS))
        End If
        Return sNode
    End Function

    'update the print instruction of the node given by the path in the line
    Private Shared Function UpdateNodePrintMap(ByVal ndRoot As clsNodeS, ByVal s As String) As Boolean
        Dim sp() As String = s.Split("*"c)
        Dim bOk As Boolean = False
        ' A line must have exactly 8 '*' fields; this is the same layout WritePrintTreeS writes.
        ' Fields 0 and 1 are not read. Fields 2 to 6 are the item and field 7 is the node path.
        If sp.Length <> 8 Then
            Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.UpdateNodePrintMap-Invalid print instruction line:" & s)
        End If

        ' An empty path means the root node; a message box is shown for every such line.
        If sp(7).Trim.Length = 0 Then
            'means a root node
            MsgBox("No S node specified, assume root node.", MsgBoxStyle.Information)
            ' Integer.Parse then CType to the enum does not check that the value is a defined
            ' FormPrintType. Field 6 must hold at least four comma-separated integers.
            Dim nft As FormPrintType = CType(Integer.Parse(sp(3)), FormPrintType)
            Dim snd As String() = sp(6).Split(","c)
            ndRoot.AddPrintItem(sp(2).Trim.ToUpper, nft, sp(4), sp(5), Int32.Parse(snd(0)), _
                            Int32.Parse(snd(1)), Int32.Parse(snd(2)), Int32.Parse(snd(3)))
            Return True
        End If


        ' With exactly 8 fields nItems is always 1, so the loop below handles a single item.
        Dim nItems As Integer = sp.Length \ 8
        'get node by starting at the root node
        Dim sndPath() As String = sp(7).Split(","c)
        Dim i As Integer
        Dim nPos As Integer
        Dim nRepeat As Integer

        Dim ntype As FormPrintType
        Dim ndTarget As clsNodeS = ndRoot
        Try
            ' Each path entry is a count of NextNode steps at one level, then the walk goes down
            ' to FirstNode for every entry but the last. Example: "0,2,1" means root, then its
            ' third child, then that node's second child. A count past the last sibling leaves
            ' ndTarget Nothing, and the error is rethrown wrapped.
            For i = 0 To sndPath.Length - 1
                'get the target node
                nRepeat = Int32.Parse(sndPath(i))
                Do While nRepeat > 0
                    'ndRoot must be a S(any type) node here
                    ndTarget = CType(ndTarget.NextNode, clsNodeS)
                    nRepeat -= 1
                Loop
                If i < sndPath.Length - 1 Then
                    'structure for node other than target node 
                    ndTarget = CType(ndTarget.FirstNode, clsNodeS)
                End If
            Next


            For i = 0 To nItems - 1
                Try
                    nPos = i * 8
                    'set the print instruction
                    'type,p1,p2,size,ls,rs
                    Dim sPar() As String = sp(nPos + 6).Split(","c)


                    ntype = CType(Integer.Parse(sp(nPos + 3)), FormPrintType)
                    ndTarget.AddPrintItem(sp(nPos + 2).Trim.ToUpper, ntype, sp(nPos + 4), sp(nPos + 5), _
                             Int32.Parse(sPar(0)), _
                             Int32.Parse(sPar(1)), _
                             Int32.Parse(sPar(2)), _
                             Int32.Parse(sPar(3)))

                Catch ex As Exception
                    Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.UpdateNodePrintMap-Invalid Print instruction type:" & _
                            sp(nPos) & ":" & ex.Message)

                End Try
            Next
            bOk = True
        Catch ex As Exception
            Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.UpdateNodePrintMap-Failed to set form map:" & _
                                ex.Message)
        End Try
        Return bOk
    End Function
    Private Shared Function AddNodeDbMap(ByVal ndRoot As clsNodeS, ByVal s As String) As Boolean
        'format dbmaptype*DbTableOrField*DbMapFieldType(only if it is field)*path
        '1(table type 1)*UNA
        '2(table type 2)*UNA*7(datbase ddi data type)*1*4

        Dim sp() As String = s.Split("*"c)
        Dim bOk As Boolean = False
        Dim i As Integer
        Dim ndTarget As clsNodeS
        Dim FieldType As DbFieldType
        ' Fields 0 and 1 are not read. Five fields mean type*name*path; six fields mean
        ' type*name*fieldtype*path. Anything else throws a plain Exception, which the caller's
        ' Catch wraps.
        If sp.Length < 5 Then
            Throw New Exception("Invalid DB mapping instruction line:" & s)
        End If
        ' Parse then CStr normalises the map type, so "01" matches "1" below.
        Dim sMaptype As String = CStr(Int32.Parse(sp(2)))
        Dim sTableOrField As String = sp(3).Trim
        Dim sPath As String
        If sp.Length = 5 Then
            sPath = sp(4).Trim
        ElseIf sp.Length = 6 Then
            ' FieldType is set only for six-field lines; otherwise it keeps the enum's default
            ' zero.
            FieldType = CType(Int32.Parse(sp(4)), DbFieldType)
            sPath = sp(5).Trim
        Else
            Throw New Exception("Invalid DB mapping line:" & s)
        End If

        Dim sPaths() As String = sPath.Split(","c)
        ndTarget = ndRoot
        Dim nRepeat As Integer

        Try
            For i = 0 To sPaths.Length - 1
                'get the target node
                nRepeat = Integer.Parse(sPaths(i))
                'ndRoot must be a S(any type) node here
                Do While nRepeat > 0
                    ndTarget = CType(ndTarget.NextNode, clsNodeS)
                    nRepeat -= 1
                Loop
                If i < sPaths.Length - 1 Then
                    'structure for node other than target node 
                    ndTarget = CType(ndTarget.FirstNode, clsNodeS)
                End If
            Next

            Select Case sMaptype
                ' Type 0 still needs a valid path but adds no mapping.
                Case CStr(DbMapType.DbMapNone)
                Case CStr(DbMapType.DbMapTable)
                    'add table mapping item
                    ndTarget.AddDbTableMapping(sTableOrField)
                Case CStr(DbMapType.DbMapField)
                    ndTarget.AddDbFieldMapping(sTableOrField, FieldType)
                Case Else
                    Throw New Exception("Invalid db map type:" & sp(2))
            End Select
            bOk = True
        Catch ex As Exception
            Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.AddNodeDbMap-Failed to set form map:" & _
                                ex.Message)
        End Try
        Return bOk
    End Function

    Private Shared Sub WriteDbTreeS(ByVal ndRoot As clsNodeS, ByVal oWriter As IO.StreamWriter)
        If ndRoot Is Nothing Then Return
        Dim s As String
        Dim ndChild As clsNodeS
        Dim sPath As String = ""
        Dim nMapType As DbMapType
        s = GetNodePath(sPath, ndRoot)
        If s.Length > 0 Then
            'get type of mapping
            If ndRoot.MapTable.Length > 0 Then
                nMapType = DbMapType.DbMapTable
            ElseIf ndRoot.MapField.Length > 0 Then
                nMapType = DbMapType.DbMapField
            Else
                nMapType = DbMapType.DbMapNone
            End If
            Select Case nMapType
                Case DbMapType.DbMapNone        'no mapping
                    'dosnt write the line
                Case DbMapType.DbMapTable
                    ' These lines match the 5 and 6 field layouts AddNodeDbMap reads back, so
                    ' names must not contain '*' or ','. Nodes without a mapping write nothing,
                    ' but their children are still visited.
                    oWriter.WriteLine("A??*DB*1*" & ndRoot.MapTable & "*" & s)
                Case DbMapType.DbMapField
                    oWriter.WriteLine("A??*DB*2*" & ndRoot.MapField & "*" & _
                                CInt(ndRoot.MapFieldType).ToString & "*" & s)
                Case Else
                    Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.WriteDbTreeS-Invalid mapping type:" & _
                                                nMapType.ToString)

            End Select
        Else
            Throw New ModDef.AppEdiBinIllogicEx("clsTreeS.WriteDbTreeS-Invalid node path:Null")
        End If

        'write child node db mapping instruction
        ndChild = CType(ndRoot.FirstNode, clsNodeS)
        Do While Not ndChild Is Nothing
            WriteDbTreeS(ndChild, oWriter)
            ndChild = CType(ndChild.NextNode, clsNodeS)
        Loop
    End Sub


#End Region
End Class
#End Region

#Region "tree view class"
Public Class clsTreeSub

    'expand the doc and schema trees to the isa, gs and st levels as requested
    Public Shared Sub gfExpandTree(ByVal ndRootD As Windows.Forms.TreeNode, _
                    ByVal ndRootS As Windows.Forms.TreeNode, _
                    ByVal bExpandISA As Boolean, _
                    ByVal bExpandGS As Boolean, _
                    ByVal bExpandSt As Boolean)


        ' Both roots are required, and the casts below need ndRootD to be a clsNodeD and ndRootS a
        ' clsNodeS.
        If ndRootD Is Nothing Or ndRootS Is Nothing Then Return

        ndRootD.Expand()
        ndRootS.Expand()

        If bExpandISA Then
            expandD(1, CType(ndRootD, clsNodeD))
            expandS(1, CType(ndRootS, clsNodeS))
        End If
        If bExpandGS Then
            expandD(2, CType(ndRootD, clsNodeD))
            expandS(2, CType(ndRootS, clsNodeS))
        End If
        If bExpandSt Then
            expandD(3, CType(ndRootD, clsNodeD))
            expandS(3, CType(ndRootS, clsNodeS))
        End If

    End Sub

    'expand segments base on level, from ndRoot->siblings&siblings' children up to nLevel
    Private Shared Sub expandD(ByVal nLevel As Int16, ByVal ndRoot As clsNodeD)
        If ndRoot Is Nothing Then Return

        Dim snode As SDNode
        Dim nd As clsNodeD = ndRoot

        ' At the target depth every sibling is expanded unless its schema node is a segment or
        ' data element. Each doc node here needs a DnodeSchema.
        If nLevel = 0 Then
            Do While Not nd Is Nothing
                'frest, expand siblings
                snode = nd.DnodeSchema.SnodeType
                If snode <> SDNode.Segment And snode <> SDNode.DE Then
                    nd.Expand()
                End If
                nd = CType(nd.NextNode, clsNodeD)
            Loop
            Return
        End If

        ' Each level steps into the children of every sibling. Example: level 1 from the root
        ' expands the root's children, 2 their children, 3 the level below that.
        nLevel -= 1S
        Do While Not nd Is Nothing
            If Not nd.FirstNode Is Nothing Then
                expandD(nLevel, CType(nd.FirstNode, clsNodeD))
            End If
            nd = CType(nd.NextNode, clsNodeD)
        Loop
    End Sub

    'expand segments base on level, from ndRoot->siblings&siblings' children up to nLevel
    Private Shared Sub expandS(ByVal nLevel As Int16, ByVal ndRoot As clsNodeS)
        If ndRoot Is Nothing Then Return

        Dim snode As SDNode
        Dim nd As clsNodeS = ndRoot

        ' Only System nodes are expanded in the schema tree, so segment and data element nodes
        ' stay collapsed.
        If nLevel = 0 Then
            Do While Not nd Is Nothing
                'frest, expand siblings
                snode = nd.SnodeType
                If snode = SDNode.System Then
                    nd.Expand()
                End If
                nd = CType(nd.NextNode, clsNodeS)
            Loop
            Return
        End If

        nLevel -= 1S
        Do While Not nd Is Nothing
            If Not nd.FirstNode Is Nothing Then
                expandS(nLevel, CType(nd.FirstNode, clsNodeS))
            End If
            nd = CType(nd.NextNode, clsNodeS)
        Loop
    End Sub
End Class

''' <summary>
''' Keeps one highlighted doc node and its schema counterpart, restoring the normal colour before
''' another node is highlighted.
''' </summary>
Public Class clsTreeView
    'color scheme:
    Private mndActiveDoc As clsNodeD
    Private mndActiveSma As clsNodeS
    Private mtvDoc As TreeView
    Private mtvSma As TreeView
    Private moNormalDocColor As Color
    Private moActiveDocColor As Color
    Private moNormalSmaColor As Color
    Private moActiveSmaColor As Color

    'treeview on to constructor
    Public Sub New(ByVal tvD As TreeView, ByVal tvS As TreeView)
        mtvDoc = tvD
        mtvSma = tvS
        moNormalDocColor = Color.White
        moActiveDocColor = Color.Lime
        moNormalSmaColor = Color.White
        moActiveSmaColor = Color.Yellow
    End Sub

    'highlight colours, and the pane colours that a cleared node takes back
    Public Sub SetColors(ByVal oActiveDoc As Color, ByVal oNormalDoc As Color, ByVal oActiveSma As Color, ByVal oNormalSma As Color)
        moActiveDocColor = oActiveDoc
        moNormalDocColor = oNormalDoc
        moActiveSmaColor = oActiveSma
        moNormalSmaColor = oNormalSma
    End Sub


    Public ReadOnly Property ActiveDocNode() As clsNodeD
        Get
            Return mndActiveDoc
        End Get
    End Property
    Public ReadOnly Property ActiveSmaNode() As clsNodeS
        Get
            Return mndActiveSma
        End Get
    End Property


    'this routine is called only when a treeview mouse click event or
    '.responding to vk_up, vk_down or delete is activated:
    '.after a node has been removed, added, or change text
    '.it changes text color n....
    Public Sub UpdateTvs()
        ' Order matters: the schema highlight is taken from the doc node that UpdateDocTv has just
        ' activated.
        UpdateDocTv()
        UpdateSmaTv()
    End Sub
    'upddate doc treeview
    '.if there is an active doc n clear it 1st
    '.then activate current node,
    Public Sub UpdateDocTv()
        If Not mndActiveDoc Is Nothing Then
            mndActiveDoc.BackColor = moNormalDocColor
            mndActiveDoc = Nothing
        End If
        If Not mtvDoc.SelectedNode Is Nothing Then
            Try
                ' If the selected node is not a clsNodeD the cast throws before assignment, so no
                ' doc node stays active and the schema highlight will be cleared.
                mndActiveDoc = CType(mtvDoc.SelectedNode, clsNodeD)
                mndActiveDoc.BackColor = moActiveDocColor
            Catch ex As Exception
                MsgBox("Error:" & ex.Message, MsgBoxStyle.Critical)

            End Try
        End If

    End Sub
    'from current active document node,get its schema counter part.
    'and highlight the schema node
    Public Sub UpdateSmaTv()

        'only focus on schema node

        'reset the current schema node color
        ClearSchemaHighLight()
        If mndActiveDoc Is Nothing Then Return

        ' DnodeSchema must be set on every doc node; EnsureVisible scrolls the schema tree so the
        ' match is in view.
        mndActiveSma = mndActiveDoc.DnodeSchema
        mndActiveSma.BackColor = moActiveSmaColor
        mndActiveSma.EnsureVisible()

    End Sub
    Public Sub ClearSchemaHighLight()
        If Not mndActiveSma Is Nothing Then
            mndActiveSma.BackColor = moNormalSmaColor
            mndActiveSma = Nothing
        End If
    End Sub
    'clear doc tv highlight style(bk color)
    Public Sub ClearDocHighLight()
        If Not mndActiveDoc Is Nothing Then
            mndActiveDoc.BackColor = moNormalDocColor
            ' For a data element node the parent's back colour is reset as well, so such doc nodes
            ' must have a parent.
            If mndActiveDoc.DnodeSchema.SnodeType = SDNode.DE Then
                mndActiveDoc.Parent.BackColor = moNormalDocColor
            End If
            mndActiveDoc = Nothing
        End If
    End Sub

    Public Sub NodeCollapsed(ByVal nd As Windows.Forms.TreeNode)
        If nd Is Nothing Then Return
        If TypeOf (nd) Is clsNodeD Then
            ''collapes current nate
            Dim ndD As clsNodeD = CType(nd, clsNodeD)
            ndD.NodeCollapsed()

            'also collapse schema node
            Dim ndS As clsNodeS = ndD.DnodeSchema
            ' True leaves the schema node's children in their current expand state.
            ndS.Collapse(True)
        ElseIf TypeOf (nd) Is clsNodeS Then
            'collapse current node
            Dim ndS As clsNodeS = CType(nd, clsNodeS)
            ndS.NodeCollapsed()
        Else
            ' Only clsNodeD and clsNodeS are handled; collapsing a schema node does not touch the
            ' doc tree.
            Throw New ModDef.AppEdiBinIllogicEx("NodeCollapsed-Invalid node type:" _
                                                & nd.ToString)
        End If
    End Sub
    Public Sub NodeExpanded(ByVal nd As Windows.Forms.TreeNode)
        If nd Is Nothing Then Return
        If TypeOf (nd) Is clsNodeD Then
            'expand current node
            Dim ndD As clsNodeD = CType(nd, clsNodeD)
            ndD.NodeExpanded()

            'also expand schema node
            Dim ndS As clsNodeS = ndD.DnodeSchema
            ndS.Expand()
        ElseIf TypeOf (nd) Is clsNodeS Then
            'expand current node
            Dim ndS As clsNodeS = CType(nd, clsNodeS)
            ndS.NodeExpanded()
        Else
            Throw New ModDef.AppEdiBinIllogicEx("NodeExpanded-Invalid node type:" _
                                                & nd.ToString)
        End If
    End Sub

End Class
#End Region
