''' <summary>
''' Shows three rich text boxes that are filled on load from RTF files in the db folder under gPath.
''' The MainClass reference is stored but not used while loading.
''' </summary>
Public Class frmGARLENIAPhys
    Inherits System.Windows.Forms.Form

    Private m_objMainClass As clsFrontendLogic

    Friend WriteOnly Property MainClass() As clsFrontendLogic
        Set(ByVal Value As clsFrontendLogic)
            m_objMainClass = Value
        End Set
    End Property

    Private Sub frmGARLENIAPhys_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '---Fill out the rich text boxes
        rtfMethane.LoadFile(gPath & "\db\Methane MSDS.rtf")
        rtfEthane.LoadFile(gPath & "\db\Ethane MSDS.rtf")
        rtfGARLENIA.LoadFile(gPath & "\db\GARLENIA MSDS.rtf")
    End Sub
End Class
