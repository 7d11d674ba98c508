<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContacts
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContacts))
        Me.MccSearchContact = New AxMultiColumnActiveX.AxMultiColumnComBox
        CType(Me.MccSearchContact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MccSearchContact
        '
        Me.MccSearchContact.Enabled = True
        Me.MccSearchContact.Location = New System.Drawing.Point(3, 12)
        Me.MccSearchContact.Name = "MccSearchContact"
        Me.MccSearchContact.OcxState = CType(resources.GetObject("MccSearchContact.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MccSearchContact.Size = New System.Drawing.Size(288, 23)
        Me.MccSearchContact.TabIndex = 0
        '
        'frmContacts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 47)
        Me.Controls.Add(Me.MccSearchContact)
        Me.Name = "frmContacts"
        Me.Text = "MCCombox in VS2005"
        CType(Me.MccSearchContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MccSearchContact As AxMultiColumnActiveX.AxMultiColumnComBox

End Class
