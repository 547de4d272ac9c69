<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLignesVenteOptions
	Inherits Syvoza.slBase.frmBaseDlg

	'Form remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer

	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form. 
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
    Me.chkUnFichierParMag = New System.Windows.Forms.CheckBox()
    Me.chkFiltreRemise = New System.Windows.Forms.CheckBox()
    Me.btCancel = New System.Windows.Forms.Button()
    Me.btOK = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'chkUnFichierParMag
    '
    Me.chkUnFichierParMag.AutoSize = True
    Me.chkUnFichierParMag.Location = New System.Drawing.Point(12, 12)
    Me.chkUnFichierParMag.Name = "chkUnFichierParMag"
    Me.chkUnFichierParMag.Size = New System.Drawing.Size(170, 17)
    Me.chkUnFichierParMag.TabIndex = 0
    Me.chkUnFichierParMag.Text = "Générer un fichier par magasin"
    Me.chkUnFichierParMag.UseVisualStyleBackColor = True
    '
    'chkFiltreRemise
    '
    Me.chkFiltreRemise.AutoSize = True
    Me.chkFiltreRemise.Location = New System.Drawing.Point(12, 35)
    Me.chkFiltreRemise.Name = "chkFiltreRemise"
    Me.chkFiltreRemise.Size = New System.Drawing.Size(173, 17)
    Me.chkFiltreRemise.TabIndex = 1
    Me.chkFiltreRemise.Text = "Uniquement les lignes remisées"
    Me.chkFiltreRemise.UseVisualStyleBackColor = True
    '
    'btCancel
    '
    Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.btCancel.Location = New System.Drawing.Point(66, 62)
    Me.btCancel.Name = "btCancel"
    Me.btCancel.Size = New System.Drawing.Size(75, 23)
    Me.btCancel.TabIndex = 4
    Me.btCancel.Text = "Annuler"
    Me.btCancel.UseVisualStyleBackColor = True
    '
    'btOK
    '
    Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.btOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.btOK.Location = New System.Drawing.Point(148, 62)
    Me.btOK.Name = "btOK"
    Me.btOK.Size = New System.Drawing.Size(75, 23)
    Me.btOK.TabIndex = 5
    Me.btOK.Text = "OK"
    Me.btOK.UseVisualStyleBackColor = True
    '
    'frmLignesVenteOptions
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(235, 97)
    Me.Controls.Add(Me.btCancel)
    Me.Controls.Add(Me.btOK)
    Me.Controls.Add(Me.chkFiltreRemise)
    Me.Controls.Add(Me.chkUnFichierParMag)
    Me.Name = "frmLignesVenteOptions"
    Me.Text = "Export lignes ventes"
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
  Friend WithEvents chkUnFichierParMag As System.Windows.Forms.CheckBox
  Friend WithEvents chkFiltreRemise As System.Windows.Forms.CheckBox
  Friend WithEvents btCancel As System.Windows.Forms.Button
  Friend WithEvents btOK As System.Windows.Forms.Button
End Class
