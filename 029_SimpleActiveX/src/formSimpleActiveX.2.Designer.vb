Partial Class formSimpleActiveX
    Inherits System.Windows.Forms.Form

    Public WithEvents labelProbe As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents textAxisMoveTo As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents textChannelDeadbandNeg As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents textChannelDeadbandPos As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents textProbe As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
End Class
