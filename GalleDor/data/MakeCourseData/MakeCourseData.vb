Imports System.IO

''' <summary>
''' Build step: lays out in a program folder what the program reads at start. Usage:
''' MakeCourseData dataFolder programFolder. It makes db\GARLENIATraining.mdb from the SQL script and
''' the tree's node keys, SerializedGARLENIATree.bin from CourseTree.txt, the blank placeholder art,
''' movies and help file, copies the MSDS sheets, and makes the copies the Config variants read.
''' </summary>
Module MakeCourseData

    ''' <summary>
    ''' Each entry is a path under the program folder with no extension, then width and height in
    ''' pixels. Main draws each one as a blank white picture, then copies each one again with
    ''' "MeldeLio" and "EvraTo" added to the name.
    ''' </summary>
    Private ReadOnly m_strArt()() As String = {
        New String() {"db/leftpan", "290", "702"}, New String() {"db/excl", "16", "16"},
        New String() {"db/tick", "16", "16"}, New String() {"db/space", "16", "16"},
        New String() {"db/rightpan", "691", "696"}, New String() {"db/rightpantop", "424", "48"},
        New String() {"db/rightpanbot", "691", "107"}, New String() {"db/rightpanright", "200", "88"}}

    ''' <summary>
    ''' args(0) is the data folder and args(1) is the program folder; a missing argument throws. It
    ''' returns 0 only when every step has finished, because any failure throws before that point.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        Dim strData As String = args(0)
        Dim strOut As String = args(1)
        ' CreateDirectory does nothing for a folder that already exists, so the tool can run again
        ' over earlier output.
        Directory.CreateDirectory(Path.Combine(strOut, "db"))
        Directory.CreateDirectory(Path.Combine(strOut, "DBImg"))
        Directory.CreateDirectory(Path.Combine(strOut, "Movies"))

        Dim objTree As New FPSOTreeClass.clsFPSOTree
        Dim objNodeIDs As New Dictionary(Of String, Integer)
        ' Each line has eleven tab-separated fields: a numeric ID, the node key, the parent key
        ' (blank for a root), the child index, the section number, the text, the leaf action, its
        ' parameter, the preview image, the right icon and the description. A line with fewer
        ' fields, or with a non-numeric ID, index or section, throws.
        For Each strLine As String In File.ReadAllLines(Path.Combine(strData, "CourseTree.txt"))
            If strLine.StartsWith("#") OrElse strLine.Trim = "" Then Continue For
            Dim f() As String = strLine.Split(ControlChars.Tab)
            Dim objNode As New FPSOTreeClass.clsFPSONode With {.NodeKey = f(1), .ParentNodeKey = f(2),
                .ChildIndex = CInt(f(3)), .SectionNumber = CInt(f(4)), .NodeText = f(5), .LeafAction = f(6),
                .LeafParameter = f(7), .PreviewImage = f(8), .RightIcon = f(9), .LeafDescription = f(10)}
            objTree.NodeData.Add(objNode.NodeKey, objNode)
            ' A node key that appears twice makes this Add throw.
            objNodeIDs.Add(objNode.NodeKey, CInt(f(0)))
            ' For a DIRECTOR leaf the parameter names a movie file, so an empty file of that name
            ' is written into Movies.
            If objNode.LeafAction = "DIRECTOR" Then File.WriteAllText(Path.Combine(strOut, "Movies", objNode.LeafParameter), "")
        Next
        ' NumChildren is counted in a second pass because a child's line may come before its
        ' parent's. A parent key that is not in the file makes this line fail.
        For Each objNode As FPSOTreeClass.clsFPSONode In objTree.NodeData.Values
            If objNode.ParentNodeKey <> "" Then CType(objTree.NodeData(objNode.ParentNodeKey), FPSOTreeClass.clsFPSONode).NumChildren += 1
        Next
        ' The tree is written only after the counts are filled in, so the file carries them.
        Using objStream As FileStream = File.Create(Path.Combine(strOut, "SerializedGARLENIATree.bin"))
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(objStream, objTree)
        End Using

        Dim strDB As String = Path.Combine(strOut, "db", "GARLENIATraining.mdb")
        ' The old database is removed first so the script runs against a fresh file. File.Delete
        ' does not throw when the file is absent.
        File.Delete(strDB)
        Using objConnection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strDB)
            objConnection.Open()
            ' The script must create NODE_TREE_NODES, which the loop below fills.
            Using objCommand As New Mono.Data.Sqlite.SqliteCommand(File.ReadAllText(Path.Combine(strData, "GARLENIATraining.sql")), objConnection)
                objCommand.ExecuteNonQuery()
            End Using
            ' This adds one row per node, pairing the numeric ID from the first field with the
            ' node key.
            For Each objNodeID As KeyValuePair(Of String, Integer) In objNodeIDs
                Using objCommand As New Mono.Data.Sqlite.SqliteCommand("INSERT INTO NODE_TREE_NODES (ID, NODE_KEY) VALUES (@ID, @KEY)", objConnection)
                    objCommand.Parameters.AddWithValue("@ID", objNodeID.Value)
                    objCommand.Parameters.AddWithValue("@KEY", objNodeID.Key)
                    objCommand.ExecuteNonQuery()
                End Using
            Next
        End Using

        For Each strArt() As String In m_strArt
            priv_BlankPicture(Path.Combine(strOut, strArt(0)), CInt(strArt(1)), CInt(strArt(2)))
        Next
        priv_BlankPicture(Path.Combine(strOut, "DBImg", "gauge.png"), 200, 150)
        priv_BlankPicture(Path.Combine(strOut, "DBImg", "system.png"), 1600, 1200)
        ' A blank movie of 20 s at the Video CD rate of 176,400 bytes a second.
        File.WriteAllBytes(Path.Combine(strOut, "Movies", "lngmovie.mpg"), New Byte(176400 * 20 - 1) {})
        File.WriteAllText(Path.Combine(strOut, "GARLENIA Training.chm"), "")
        For Each strSheet As String In Directory.GetFiles(strData, "*.rtf")
            File.Copy(strSheet, Path.Combine(strOut, "db", Path.GetFileName(strSheet)), True)
        Next

        ' The "meldelio" and "evrato" variants read data files ending VSGL and pictures ending MeldeLio or EvraTo.
        File.Copy(strDB, Path.Combine(strOut, "db", "GARLENIATrainingVSGL.mdb"), True)
        File.Copy(Path.Combine(strOut, "SerializedGARLENIATree.bin"), Path.Combine(strOut, "SerializedGARLENIATreeVSGL.bin"), True)
        File.Copy(Path.Combine(strOut, "GARLENIA Training.chm"), Path.Combine(strOut, "GARLENIA TrainingVSGL.chm"), True)
        For Each strArt() As String In m_strArt
            ' The suffix goes after the whole name, and these names have no extension. For example
            ' "db/excl" becomes "db/exclMeldeLio".
            File.Copy(Path.Combine(strOut, strArt(0)), Path.Combine(strOut, strArt(0)) & "MeldeLio", True)
            File.Copy(Path.Combine(strOut, strArt(0)), Path.Combine(strOut, strArt(0)) & "EvraTo", True)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' This draws a white bitmap of the given size and always saves it as PNG, whatever the path's
    ''' extension.
    ''' </summary>
    Private Sub priv_BlankPicture(ByVal strPath As String, ByVal intWidth As Integer, ByVal intHeight As Integer)
        Using objPicture As New Drawing.Bitmap(intWidth, intHeight)
            Using objGraphics As Drawing.Graphics = Drawing.Graphics.FromImage(objPicture)
                objGraphics.Clear(Drawing.Color.White)
            End Using
            objPicture.Save(strPath, Drawing.Imaging.ImageFormat.Png)
        End Using
    End Sub

End Module
