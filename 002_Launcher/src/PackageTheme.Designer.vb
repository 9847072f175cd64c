Namespace Launcher
''' <summary>
''' The typed DataSet of a packaged theme (*.et): root "PackageTheme", one table, Pelronor_Theme_Table,
''' whose row holds the program, the version it needs, the theme's name, author and comment, and the
''' appearance values kept under the program's Config key (colours as ARGB, backgrounds as bytes).
''' </summary>
Public Class PackageTheme
    Inherits Global.System.Data.DataSet

    Public ReadOnly Pelronor_Theme_Table As New Pelronor_Theme_TableDataTable

    Public Sub New()
        DataSetName = "PackageTheme"
        Tables.Add(Pelronor_Theme_Table)
    End Sub

    Public Class Pelronor_Theme_TableDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("Pelronor_Theme_Table")
            For Each Name As String In {"Application", "Required", "Theme", "Author", "Comment", "Icon"}
                Columns.Add(Name, GetType(String))
            Next
            For Each Name As String In {"Buttons", "Config", "Text", "HorLine", "Description", "Main", "Wall_Active", "Wall_Fade", "Switch", "Switch_Text"}
                Columns.Add(Name, GetType(Integer))
            Next
            For Each Name As String In {"Config_Back", "Main_Back"}
                Columns.Add(Name, GetType(Byte()))
            Next
        End Sub

        Public Function NewPelronor_Theme_TableRow() As Pelronor_Theme_TableRow
            Return CType(NewRow(), Pelronor_Theme_TableRow)
        End Function

        Public Sub AddPelronor_Theme_TableRow(ByVal Row As Pelronor_Theme_TableRow)
            Rows.Add(Row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal Builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New Pelronor_Theme_TableRow(Builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(Pelronor_Theme_TableRow)
        End Function
    End Class

    Public Class Pelronor_Theme_TableRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal Builder As Global.System.Data.DataRowBuilder)
            MyBase.New(Builder)
        End Sub

        Public Property Application() As String
            Get
                Return Me("Application")
            End Get
            Set(ByVal Value As String)
                Me("Application") = Value
            End Set
        End Property

        Public Function IsApplicationNull() As Boolean
            Return IsNull("Application")
        End Function

        Public Property Required() As String
            Get
                Return Me("Required")
            End Get
            Set(ByVal Value As String)
                Me("Required") = Value
            End Set
        End Property

        Public Function IsRequiredNull() As Boolean
            Return IsNull("Required")
        End Function

        Public Property Theme() As String
            Get
                Return Me("Theme")
            End Get
            Set(ByVal Value As String)
                Me("Theme") = Value
            End Set
        End Property

        Public Function IsThemeNull() As Boolean
            Return IsNull("Theme")
        End Function

        Public Property Author() As String
            Get
                Return Me("Author")
            End Get
            Set(ByVal Value As String)
                Me("Author") = Value
            End Set
        End Property

        Public Function IsAuthorNull() As Boolean
            Return IsNull("Author")
        End Function

        Public Property Comment() As String
            Get
                Return Me("Comment")
            End Get
            Set(ByVal Value As String)
                Me("Comment") = Value
            End Set
        End Property

        Public Function IsCommentNull() As Boolean
            Return IsNull("Comment")
        End Function

        Public Property Icon() As String
            Get
                Return Me("Icon")
            End Get
            Set(ByVal Value As String)
                Me("Icon") = Value
            End Set
        End Property

        Public Function IsIconNull() As Boolean
            Return IsNull("Icon")
        End Function

        Public Property Buttons() As Integer
            Get
                Return Me("Buttons")
            End Get
            Set(ByVal Value As Integer)
                Me("Buttons") = Value
            End Set
        End Property

        Public Function IsButtonsNull() As Boolean
            Return IsNull("Buttons")
        End Function

        Public Property Config() As Integer
            Get
                Return Me("Config")
            End Get
            Set(ByVal Value As Integer)
                Me("Config") = Value
            End Set
        End Property

        Public Function IsConfigNull() As Boolean
            Return IsNull("Config")
        End Function

        Public Property Text() As Integer
            Get
                Return Me("Text")
            End Get
            Set(ByVal Value As Integer)
                Me("Text") = Value
            End Set
        End Property

        Public Function IsTextNull() As Boolean
            Return IsNull("Text")
        End Function

        Public Property HorLine() As Integer
            Get
                Return Me("HorLine")
            End Get
            Set(ByVal Value As Integer)
                Me("HorLine") = Value
            End Set
        End Property

        Public Function IsHorLineNull() As Boolean
            Return IsNull("HorLine")
        End Function

        Public Property Description() As Integer
            Get
                Return Me("Description")
            End Get
            Set(ByVal Value As Integer)
                Me("Description") = Value
            End Set
        End Property

        Public Function IsDescriptionNull() As Boolean
            Return IsNull("Description")
        End Function

        Public Property Main() As Integer
            Get
                Return Me("Main")
            End Get
            Set(ByVal Value As Integer)
                Me("Main") = Value
            End Set
        End Property

        Public Function IsMainNull() As Boolean
            Return IsNull("Main")
        End Function

        Public Property Wall_Active() As Integer
            Get
                Return Me("Wall_Active")
            End Get
            Set(ByVal Value As Integer)
                Me("Wall_Active") = Value
            End Set
        End Property

        Public Function IsWall_ActiveNull() As Boolean
            Return IsNull("Wall_Active")
        End Function

        Public Property Wall_Fade() As Integer
            Get
                Return Me("Wall_Fade")
            End Get
            Set(ByVal Value As Integer)
                Me("Wall_Fade") = Value
            End Set
        End Property

        Public Function IsWall_FadeNull() As Boolean
            Return IsNull("Wall_Fade")
        End Function

        Public Property Switch() As Integer
            Get
                Return Me("Switch")
            End Get
            Set(ByVal Value As Integer)
                Me("Switch") = Value
            End Set
        End Property

        Public Function IsSwitchNull() As Boolean
            Return IsNull("Switch")
        End Function

        Public Property Switch_Text() As Integer
            Get
                Return Me("Switch_Text")
            End Get
            Set(ByVal Value As Integer)
                Me("Switch_Text") = Value
            End Set
        End Property

        Public Function IsSwitch_TextNull() As Boolean
            Return IsNull("Switch_Text")
        End Function

        Public Property Config_Back() As Byte()
            Get
                Return Me("Config_Back")
            End Get
            Set(ByVal Value As Byte())
                Me("Config_Back") = Value
            End Set
        End Property

        Public Function IsConfig_BackNull() As Boolean
            Return IsNull("Config_Back")
        End Function

        Public Property Main_Back() As Byte()
            Get
                Return Me("Main_Back")
            End Get
            Set(ByVal Value As Byte())
                Me("Main_Back") = Value
            End Set
        End Property

        Public Function IsMain_BackNull() As Boolean
            Return IsNull("Main_Back")
        End Function
    End Class
End Class
End Namespace
