' Stand-in for the VSFlexGrid ActiveX grid control, which can't be had here: a working grid built
' on the Windows Forms DataGridView, with only the members that Form1 calls. Cols and Rows set
' exactly that many columns and rows; row 0 and column 0 are plain cells. Widths and heights are
' in twips (15 to a pixel).

Namespace VSFlex7DAO

    ''' <summary>
    ''' The two members count from 0 here, while in VSFlexGrid flexAlignCenterCenter is 4 and
    ''' flexAlignRightCenter is 7, so an alignment number stored as a plain integer does not carry
    ''' over between them.
    ''' </summary>
    Public Enum AlignmentSettings
        flexAlignCenterCenter
        flexAlignRightCenter
    End Enum

End Namespace

Namespace AxVSFlex7DAO

    Public Class AxVSFlexGrid
        Inherits AxStandIn

        Private Const TwipsPerPixel As Integer = 15
        Private ReadOnly Grid As New DataGridView

        Public Sub New()
            Grid.Dock = DockStyle.Fill
            Grid.AllowUserToAddRows = False
            Grid.ColumnHeadersVisible = False
            Grid.RowHeadersVisible = False
            Grid.ReadOnly = True
            Controls.Add(Grid)
        End Sub

        Public Property Row As Integer

        Public Property Col As Integer

        Public Property Cols As Integer
            Get
                Return Grid.ColumnCount
            End Get
            Set(ByVal Value As Integer)
                Grid.ColumnCount = Value
            End Set
        End Property

        Public Property Rows As Integer
            Get
                Return Grid.RowCount
            End Get
            Set(ByVal Value As Integer)
                Grid.RowCount = Value
            End Set
        End Property

        Public WriteOnly Property ColWidth(ByVal Index As Integer) As Integer
            Set(ByVal Value As Integer)
                Grid.Columns(Index).Width = Value \ TwipsPerPixel
            End Set
        End Property

        Public WriteOnly Property RowHeight(ByVal Index As Integer) As Integer
            Set(ByVal Value As Integer)
                Grid.Rows(Index).Height = Value \ TwipsPerPixel
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                If Grid(Col, Row).Value Is Nothing Then Return ""
                Return Grid(Col, Row).Value.ToString()
            End Get
            Set(ByVal Value As String)
                Grid(Col, Row).Value = Value
            End Set
        End Property

        Public Property CellBackColor As Color
            Get
                Return Grid(Col, Row).Style.BackColor
            End Get
            Set(ByVal Value As Color)
                Grid(Col, Row).Style.BackColor = Value
            End Set
        End Property

        Public WriteOnly Property CellAlignment As VSFlex7DAO.AlignmentSettings
            Set(ByVal Value As VSFlex7DAO.AlignmentSettings)
                If Value = VSFlex7DAO.AlignmentSettings.flexAlignRightCenter Then
                    Grid(Col, Row).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    Grid(Col, Row).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End If
            End Set
        End Property

    End Class

End Namespace
