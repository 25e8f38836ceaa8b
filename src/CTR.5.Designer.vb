Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponentPart5()
        '
        'gbxLog
        '
        Me.gbxLog.Controls.Add(Me.btnGbxLogClose)
        Me.gbxLog.Controls.Add(Me.grdLog)
        Me.gbxLog.Controls.Add(Me.lblLogName)
        Me.gbxLog.Controls.Add(Me.lblLogModified)
        Me.gbxLog.Location = New System.Drawing.Point(0, 418)
        Me.gbxLog.Name = "gbxLog"
        Me.gbxLog.Size = New System.Drawing.Size(506, 126)
        Me.gbxLog.TabIndex = 37
        Me.gbxLog.TabStop = False
        Me.gbxLog.Text = "Station Log"
        '
        'btnGbxLogClose
        '
        Me.btnGbxLogClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnGbxLogClose.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnGbxLogClose.Location = New System.Drawing.Point(486, 12)
        Me.btnGbxLogClose.Name = "btnGbxLogClose"
        Me.btnGbxLogClose.Size = New System.Drawing.Size(14, 14)
        Me.btnGbxLogClose.TabIndex = 7
        Me.btnGbxLogClose.Text = "X"
        '
        'grdLog
        '
        Me.grdLog.BackColor = System.Drawing.Color.Linen
        Me.grdLog.CaptionVisible = False
        Me.grdLog.ContextMenu = Me.mnuLogOp
        Me.grdLog.DataMember = ""
        Me.grdLog.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdLog.Location = New System.Drawing.Point(5, 29)
        Me.grdLog.Name = "grdLog"
        Me.grdLog.ParentRowsVisible = False
        Me.grdLog.ReadOnly = True
        Me.grdLog.RowHeadersVisible = False
        Me.grdLog.Size = New System.Drawing.Size(496, 92)
        Me.grdLog.TabIndex = 5
        '
        'lblLogName
        '
        Me.lblLogName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblLogName.Location = New System.Drawing.Point(6, 13)
        Me.lblLogName.Name = "lblLogName"
        Me.lblLogName.Size = New System.Drawing.Size(419, 13)
        Me.lblLogName.TabIndex = 6
        '
        'lblLogModified
        '
        Me.lblLogModified.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblLogModified.ForeColor = System.Drawing.Color.Red
        Me.lblLogModified.Location = New System.Drawing.Point(427, 13)
        Me.lblLogModified.Name = "lblLogModified"
        Me.lblLogModified.Size = New System.Drawing.Size(56, 12)
        Me.lblLogModified.TabIndex = 4
        Me.lblLogModified.Text = "Modified"
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(221, 30)
        Me.ImageList2.Images.Add(New System.Drawing.Bitmap(221, 30))
        Me.ImageList2.Images.Add(New System.Drawing.Bitmap(221, 30))
    End Sub

#End Region

End Class
