' Stand-in for the Telerik UI for WinForms control library (Telerik.WinControls.UI), a commercial
' library that cannot be had here. Each control is the plain Windows Forms control beneath it, with
' only the members that frmRegister and frmUpdateTOPVersion use.

Public Class RadTextBox
    Inherits TextBox
    Implements ISupportInitialize

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class RadLabel
    Inherits Label
    Implements ISupportInitialize

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class RadButton
    Inherits Button
    Implements ISupportInitialize

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>
''' The header is the group box's own caption; the image and margin settings are kept, not drawn.
''' </summary>
Public Class RadGroupBox
    Inherits GroupBox
    Implements ISupportInitialize

    Public Property HeaderMargin As Padding
    Public Property HeaderImageIndex As Integer = -1
    Public Property HeaderImageKey As String = ""
    Public Property FooterImageIndex As Integer = -1
    Public Property FooterImageKey As String = ""
    Public ReadOnly Property RootElement As New RootRadElement

    Public Property HeaderText As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class RootRadElement
    Public Property Padding As Padding
End Class

''' <summary>
''' A tabbed container: each RadPageViewPage added to Controls is one tab.
''' </summary>
Public Class RadPageView
    Inherits TabControl
    Implements ISupportInitialize

    Private m_stripElement As New RadPageViewStripElement

    Public ReadOnly Property Pages(ByVal index As Integer) As RadPageViewPage
        Get
            Return CType(TabPages(index), RadPageViewPage)
        End Get
    End Property

    Public Property SelectedPage As RadPageViewPage
        Get
            Return CType(SelectedTab, RadPageViewPage)
        End Get
        Set(ByVal value As RadPageViewPage)
            SelectedTab = value
        End Set
    End Property

    Public Function GetChildAt(ByVal index As Integer) As RadPageViewStripElement
        Return m_stripElement
    End Function

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class RadPageViewPage
    Inherits TabPage
End Class

''' <summary>
''' The strip of tabs; which scroll and close buttons it shows is kept, not drawn.
''' </summary>
Public Class RadPageViewStripElement
    Public Property StripButtons As StripViewButtons
End Class

Public Enum StripViewButtons
    None = 0
End Enum
