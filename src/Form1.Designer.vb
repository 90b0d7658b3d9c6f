Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbxMesh As System.Windows.Forms.TextBox
    Friend WithEvents tbxMaterial As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseMesh As System.Windows.Forms.Button
    Friend WithEvents btnBrowseMaterial As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ofDialogMesh As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ofDialogMaterial As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnTransform As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbxMesh = New System.Windows.Forms.TextBox
        Me.tbxMaterial = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnBrowseMesh = New System.Windows.Forms.Button
        Me.btnBrowseMaterial = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnTransform = New System.Windows.Forms.Button
        Me.ofDialogMesh = New System.Windows.Forms.OpenFileDialog
        Me.ofDialogMaterial = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(698, 56)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This program transforms the files exported by the TS2Ogre plugin into files that " & _
            "can be used by Ogre.  What the program does is it will split each submesh up into" & _
            " smaller submeshes, which will allow the materials to be attached to them."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "XML Mesh File:"
        '
        'tbxMesh
        '
        Me.tbxMesh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbxMesh.Location = New System.Drawing.Point(8, 80)
        Me.tbxMesh.Name = "tbxMesh"
        Me.tbxMesh.Size = New System.Drawing.Size(624, 20)
        Me.tbxMesh.TabIndex = 2
        Me.tbxMesh.Text = ""
        '
        'tbxMaterial
        '
        Me.tbxMaterial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbxMaterial.Location = New System.Drawing.Point(8, 128)
        Me.tbxMaterial.Name = "tbxMaterial"
        Me.tbxMaterial.Size = New System.Drawing.Size(624, 20)
        Me.tbxMaterial.TabIndex = 3
        Me.tbxMaterial.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Material File:"
        '
        'btnBrowseMesh
        '
        Me.btnBrowseMesh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseMesh.Location = New System.Drawing.Point(632, 80)
        Me.btnBrowseMesh.Name = "btnBrowseMesh"
        Me.btnBrowseMesh.Size = New System.Drawing.Size(56, 24)
        Me.btnBrowseMesh.TabIndex = 5
        Me.btnBrowseMesh.Text = "Browse"
        '
        'btnBrowseMaterial
        '
        Me.btnBrowseMaterial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseMaterial.Location = New System.Drawing.Point(632, 128)
        Me.btnBrowseMaterial.Name = "btnBrowseMaterial"
        Me.btnBrowseMaterial.Size = New System.Drawing.Size(56, 24)
        Me.btnBrowseMaterial.TabIndex = 6
        Me.btnBrowseMaterial.Text = "Browse"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(0, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(698, 40)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Make sure that the Ogre Command Prompt tools are installed in the same folder as " & _
            "this program, and then press the ""Transform"" button."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnTransform
        '
        Me.btnTransform.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnTransform.Location = New System.Drawing.Point(0, 200)
        Me.btnTransform.Name = "btnTransform"
        Me.btnTransform.Size = New System.Drawing.Size(698, 24)
        Me.btnTransform.TabIndex = 8
        Me.btnTransform.Text = "&Transform"
        '
        'ofDialogMesh
        '
        Me.ofDialogMesh.DefaultExt = "xml"
        Me.ofDialogMesh.Filter = "Ogre XML Mesh files|*.xml"
        Me.ofDialogMesh.Title = "Select a XML file..."
        '
        'ofDialogMaterial
        '
        Me.ofDialogMaterial.DefaultExt = "material"
        Me.ofDialogMaterial.Filter = ".material files|*.material"
        Me.ofDialogMaterial.Title = "Select a material file..."
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.ClientSize = New System.Drawing.Size(698, 224)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnTransform, Me.Label4, Me.btnBrowseMaterial, Me.btnBrowseMesh, Me.Label3, Me.tbxMaterial, Me.tbxMesh, Me.Label2, Me.Label1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Form1"
        Me.Text = "Truespace2Ogre Transform"
        Me.ResumeLayout(False)

    End Sub

End Class
