Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports TS2OgreTransform
Imports Xunit

' Forms built on two threads at once crash Mono's WinForms.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a fresh instance for each test, so every test gets its own Form1 and its own empty
''' temp folder, and Dispose tears both down afterwards.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As New Form1()
    ''' <summary>
    ''' A random name under the temp path, so input and output files from one test never collide
    ''' with another's.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ''' <summary>
    ''' The same three vertices go into every input and expected submesh, so comparisons differ only
    ''' in faces and material names.
    ''' </summary>
    Private Shared ReadOnly Geometry As XElement =
        <geometry vertexcount="3">
            <vertexbuffer positions="true">
                <vertex><position x="0" y="0" z="0"/></vertex>
                <vertex><position x="1" y="0" z="0"/></vertex>
                <vertex><position x="0" y="1" z="0"/></vertex>
            </vertexbuffer>
        </geometry>

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        ' The recursive delete also removes files the transform writes beside the inputs, such as
        ' box.mesh.
        Directory.Delete(folder, True)
    End Sub

    ' Runs action, and hands the first other form that opens meanwhile to answer, which closes it.
    Private Sub Answer(action As Action, answer As Action(Of Form))
        ' A WinForms timer ticks on the UI thread, so it can only fire while the action is pumping
        ' messages, as a modal dialog does; it polls every 100 ms.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Any open form other than the main one counts, so a form left open by an earlier
                ' step would be picked up instead.
                Dim other As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                If other IsNot Nothing Then
                    ' Stopping first means answer runs once, even if closing the other form takes
                    ' longer than one tick.
                    timer.Stop()
                    answer(other)
                End If
            End Sub
        timer.Start()
        action()
        ' If no other form ever opened, answer is never called and callers see their captured
        ' values still Nothing.
        timer.Dispose()
    End Sub

    ' Clicks a Browse button and answers Mono's file dialog with fileName, or cancels it when fileName is Nothing.
    Private Sub Browse(button As Button, fileName As String)
        Answer(AddressOf button.PerformClick,
            Sub(dialog)
                If fileName IsNot Nothing Then
                    ' The first drop-down style combo box is taken as the file-name field; typing
                    ' there and pressing Open selects the file.
                    dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                End If
                ' Single throws unless exactly one button carries the caption, so a missing or
                ' duplicated button fails the test.
                dialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = If(fileName Is Nothing, "Cancel", "Open")).PerformClick()
            End Sub)
    End Sub

    ' A cancelled dialog leaves the box as it was; a chosen file lands in it.
    Private Sub AssertBrowseFills(button As Button, box As TextBox, fileName As String)
        Dim chosen As String = Path.Combine(folder, fileName)
        ' The chosen file is created, empty, so the dialog can accept an existing path.
        File.WriteAllText(chosen, "")
        form.Show()
        ' A known value in the box lets the cancel step prove that nothing was overwritten.
        box.Text = "typed"
        Browse(button, Nothing)
        Assert.Equal("typed", box.Text)
        Browse(button, chosen)
        Assert.Equal(chosen, box.Text)
    End Sub

    ' Writes the files, presses Transform and returns the message it shows.
    Private Function Transform(mesh As XElement, material As String) As String
        ' Both inputs use fixed names in the temp folder, and the transform overwrites them in
        ' place, so the tests read results back from the same paths.
        form.tbxMesh.Text = Path.Combine(folder, "box.mesh.xml")
        form.tbxMaterial.Text = Path.Combine(folder, "box.material")
        mesh.Save(form.tbxMesh.Text)
        File.WriteAllText(form.tbxMaterial.Text, material)
        form.Show()
        Dim message As String = Nothing
        Answer(AddressOf form.btnTransform.PerformClick,
            Sub(box)
                ' The shown text is read by reflection from the dialog's non-public instance field
                ' msgbox_text rather than from its controls.
                message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                box.Close()
            End Sub)
        Return message
    End Function

    <Fact>
    Public Sub StartOpensTheMainWindow()
        Dim window As Form = Nothing
        ' The entry point is invoked with no arguments, and the window it opens is captured before
        ' being closed so it can be checked afterwards.
        Answer(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing),
            Sub(opened)
                window = opened
                opened.Close()
            End Sub)
        Assert.IsType(Of Form1)(window)
        Assert.Equal("Truespace2Ogre Transform", window.Text)
    End Sub

    <Fact>
    Public Sub BrowseMeshPutsTheChosenFileInTheMeshBox()
        AssertBrowseFills(form.btnBrowseMesh, form.tbxMesh, "box.mesh.xml")
    End Sub

    <Fact>
    Public Sub BrowseMaterialPutsTheChosenFileInTheMaterialBox()
        AssertBrowseFills(form.btnBrowseMaterial, form.tbxMaterial, "box.material")
    End Sub

    <Fact>
    Public Sub TransformSplitsSubmeshesDropsRepeatedMaterialsAndConverts()
        ' Face material indices 0, 2, 1, 0 are grouped into submeshes Wood/Material0 (first and
        ' fourth faces), Wood/Material1 (third) and Wood/Material2 (second), ordered by index and
        ' with the material attribute dropped.
        Dim mesh As XElement =
            <mesh><submeshes>
                <submesh material="Wood" usesharedvertices="false" use32bitindexes="false" operationtype="triangle_list">
                    <faces count="4">
                        <face v1="0" v2="1" v3="2" material="0"/>
                        <face v1="1" v2="2" v3="0" material="2"/>
                        <face v1="2" v2="0" v3="1" material="1"/>
                        <face v1="0" v2="2" v3="1" material="0"/>
                    </faces>
                    <%= Geometry %>
                </submesh>
            </submeshes></mesh>
        ' This block appears twice in the input; the output keeps only its first copy.
        Dim repeated As String = "material Wood/Material0" & vbCrLf & "{" & vbCrLf & vbTab & "technique" & vbCrLf & vbTab & "{" & vbCrLf & vbTab & "}" & vbCrLf & "}" & vbCrLf
        Dim other As String = "material Wood/Material1" & vbCrLf & "{" & vbCrLf & "}" & vbCrLf

        Assert.Equal("Conversion is complete.", Transform(mesh, repeated & other & repeated))

        Dim expected As XElement =
            <mesh><submeshes>
                <submesh material="Wood/Material0" usesharedvertices="false" use32bitindexes="false" operationtype="triangle_list">
                    <faces count="2"><face v1="0" v2="1" v3="2"/><face v1="0" v2="2" v3="1"/></faces>
                    <%= Geometry %>
                </submesh>
                <submesh material="Wood/Material1" usesharedvertices="false" use32bitindexes="false" operationtype="triangle_list">
                    <faces count="1"><face v1="2" v2="0" v3="1"/></faces>
                    <%= Geometry %>
                </submesh>
                <submesh material="Wood/Material2" usesharedvertices="false" use32bitindexes="false" operationtype="triangle_list">
                    <faces count="1"><face v1="1" v2="2" v3="0"/></faces>
                    <%= Geometry %>
                </submesh>
            </submeshes></mesh>
        Assert.Equal(expected.ToString(), XElement.Load(form.tbxMesh.Text).ToString())
        Assert.Equal(repeated & other, File.ReadAllText(form.tbxMaterial.Text))
        ' Conversion also writes a box.mesh file next to box.mesh.xml.
        Assert.True(File.Exists(Path.Combine(folder, "box.mesh")))
    End Sub

    <Fact>
    Public Sub TransformKeepsFacesPastAnUnusedIndexSharedVerticesAndAnUnclosedLastMaterial()
        ' Stone uses the shared vertices and has one face with index 1, giving Stone/Material1;
        ' Wood's faces with indices 0 and 2 give Material0 and Material2, and the unused index 1
        ' does not drop the later face.
        Dim mesh As XElement =
            <mesh><sharedgeometry vertexcount="3"><%= Geometry.Elements() %></sharedgeometry><submeshes>
                <submesh material="Stone" usesharedvertices="true" use32bitindexes="false" operationtype="triangle_list">
                    <faces count="1"><face v1="0" v2="1" v3="2" material="1"/></faces>
                </submesh>
                <submesh material="Wood" usesharedvertices="false" use32bitindexes="false" operationtype="triangle_list">
                    <faces count="2"><face v1="0" v2="1" v3="2" material="0"/><face v1="1" v2="2" v3="0" material="2"/></faces>
                    <%= Geometry %>
                </submesh>
            </submeshes></mesh>
        ' The last material has no closing brace, and the file must still come back unchanged.
        Dim material As String = "material Wood/Material0" & vbCrLf & "{" & vbCrLf & "}" & vbCrLf & "material Stone/Material1" & vbCrLf & "{" & vbCrLf

        Assert.Equal("Conversion is complete.", Transform(mesh, material))

        Dim output As XElement = XElement.Load(form.tbxMesh.Text)
        Assert.Equal({"Stone/Material1", "Wood/Material0", "Wood/Material2"}, output.<submeshes>.<submesh>.Select(Function(s) s.@material))
        ' The shared geometry has to be carried over unchanged.
        Assert.Equal(mesh.<sharedgeometry>.Single().ToString(), output.<sharedgeometry>.Single().ToString())
        Assert.Equal(material, File.ReadAllText(form.tbxMaterial.Text))
    End Sub
End Class
