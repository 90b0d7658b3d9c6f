Imports System.Xml

Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnBrowseMesh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMesh.Click
        If ofDialogMesh.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbxMesh.Text = ofDialogMesh.FileName
        End If
    End Sub

    Private Sub btnBrowseMaterial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMaterial.Click
        If ofDialogMaterial.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbxMaterial.Text = ofDialogMaterial.FileName
        End If
    End Sub

    Private Sub btnTransform_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTransform.Click
        'This procedure does the transformation of the meshes and materials.

        'What this program does is that it loads the Ogre XML Mesh path into an XmlDocument object.
        Dim meshDoc As XmlDocument = New XmlDocument()
        meshDoc.Load(tbxMesh.Text)

        'Then, it creates another XmlDocument object in which it will write out the final content.
        'Here, the root element is added to it.
        Dim outputDoc As XmlDocument = New XmlDocument()
        ' The output root holds the source's shared vertices, if it has any, and the new submeshes;
        ' nothing else under the source mesh element is carried over when the file is saved back.
        outputDoc.AppendChild(outputDoc.CreateElement("mesh"))
        Dim sharedGeometry As XmlElement = meshDoc.DocumentElement.SelectSingleNode("sharedgeometry")
        If Not (sharedGeometry Is Nothing) Then
            outputDoc.DocumentElement.AppendChild(outputDoc.ImportNode(sharedGeometry, True))
        End If

        'This element will be used to hold the new submeshes we will create.
        Dim submeshes As XmlElement = outputDoc.DocumentElement.AppendChild(outputDoc.CreateElement("submeshes"))

        'We then loop through every submesh in the source XML document...
        Dim sourceSubmesh As XmlElement
        ' Each source submesh yields one output submesh per material index that its faces use.
        For Each sourceSubmesh In meshDoc.DocumentElement.SelectSingleNode("submeshes").ChildNodes
            'Store the faces and geometry element from the source XML document.
            Dim faces As XmlElement = sourceSubmesh.SelectSingleNode("faces")
            Dim geometry As XmlElement = sourceSubmesh.SelectSingleNode("geometry")

            'Create a loop variable that will be used to hold the material we are looking at.
            Dim currentMaterialIndex As Integer = 0

            'Select out ALL the faces...
            Dim selectedFaces As XmlNodeList = faces.SelectNodes("face[@material=" & currentMaterialIndex & "]")

            'This creates the final loop.  This sucks together all the faces
            'that have a material index equal to the current material.  This
            'creates a submesh.  It goes on while any face has this material index or a higher one.
            While faces.SelectNodes("face[@material>=" & currentMaterialIndex & "]").Count <> 0
                ' An index that no face uses gives no submesh.
                If selectedFaces.Count <> 0 Then
                    'Add a new submesh to the output XML document.
                    Dim outputSubmesh As XmlElement = submeshes.AppendChild(outputDoc.CreateElement("submesh"))
                    ' A submesh with material "Wood" and index 2 becomes "Wood/Material2".
                    outputSubmesh.SetAttribute("material", sourceSubmesh.GetAttribute("material") & "/Material" & currentMaterialIndex)
                    outputSubmesh.SetAttribute("usesharedvertices", sourceSubmesh.GetAttribute("usesharedvertices"))
                    outputSubmesh.SetAttribute("use32bitindexes", sourceSubmesh.GetAttribute("use32bitindexes"))
                    outputSubmesh.SetAttribute("operationtype", sourceSubmesh.GetAttribute("operationtype"))
                    'Add the faces node that will hold the faces for this submesh.
                    Dim outputFaces As XmlElement = outputSubmesh.AppendChild(outputDoc.CreateElement("faces"))
                    ' Set from the same node list that is copied below, so the count always matches
                    ' the faces written.
                    outputFaces.SetAttribute("count", selectedFaces.Count)

                    'We then TAKE the nodes from the original XML file, and copy them into the new XML file.
                    Dim currentFace As XmlElement, copiedFace As XmlElement
                    ' ImportNode copies each face, leaving the source document unchanged while it is
                    ' still being searched.
                    For Each currentFace In selectedFaces
                        'Import the face from the source XML document into the target XML document.
                        copiedFace = outputFaces.AppendChild(outputDoc.ImportNode(currentFace, True))
                        'Here, we remove the material attribute because it's already held in the submesh
                        'element.
                        copiedFace.RemoveAttribute("material")
                    Next

                    'Now that we have the faces element transferred to the current submesh, we can
                    'import the original geometry element into the current XML mesh, unless the
                    'submesh uses the shared vertices and has none of its own.
                    If Not (geometry Is Nothing) Then
                        outputSubmesh.AppendChild(outputDoc.ImportNode(geometry, True))
                    End If
                End If

                'Increment the material index.
                currentMaterialIndex = currentMaterialIndex + 1

                'Look for the next material index in this submesh.
                selectedFaces = faces.SelectNodes("face[@material=" & currentMaterialIndex & "]")
            End While
        Next

        'Save the final document over the original document.
        outputDoc.Save(tbxMesh.Text)

        'Run the materials part of the program.
        TransformMaterialList()

        'Finally, run the dotmesh part of the program.
        'The path is wrapped in quotes so that the command works with paths that contain spaces.
        Shell("OgreXMLConverter """ & tbxMesh.Text & """", AppWinStyle.NormalFocus, True)

        'Output saying that the conversion is complete.
        MsgBox("Conversion is complete.")

    End Sub

    ''' <summary>
    ''' Splits the material file into chunks ending at a line that is exactly "}", keeps the first
    ''' of any identical chunks in their original order, and rewrites the file in place.
    ''' </summary>
    Private Sub TransformMaterialList()
        Dim materialList As ArrayList = New ArrayList()
        Dim currentMaterial As String
        Dim currentLine As String = ""

        FileOpen(1, tbxMaterial.Text, OpenMode.Input, OpenAccess.Default)

        ' The file is closed even when a line can't be read, so that file number 1 is free again.
        Try
            Do
                currentMaterial = ""
                currentLine = ""

                ' Closing lines of nested blocks also end a chunk, so duplicates are matched chunk by
                ' chunk.
                Do Until currentLine = "}"
                    currentLine = LineInput(1)

                    ' The stored line breaks are what separate lines on output, since Print adds none.
                    currentMaterial = currentMaterial & currentLine & vbCrLf

                    ' Ends a final chunk that has no closing brace, and that chunk is still kept.
                    If EOF(1) = True Then
                        Exit Do
                    End If
                Loop

                If materialList.Contains(currentMaterial) = False Then
                    materialList.Add(currentMaterial)
                End If
            Loop Until EOF(1) = True
        Finally
            FileClose(1)
        End Try

        ' Opening for output truncates the file, which is why it is closed for reading first.
        FileOpen(1, tbxMaterial.Text, OpenMode.Output, OpenAccess.Default)

        Dim material As String

        For Each material In materialList
            Print(1, material)
        Next

        FileClose(1)
    End Sub

End Class
