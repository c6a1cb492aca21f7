''' <summary>
''' Holds the layout, appearance and text settings for one field, identified by a row id and name,
''' as plain read/write properties. It has no behavior: each property just stores or returns its
''' backing field with no checks, so any value is accepted, including Nothing for strings and the
''' font. Fields without an initializer keep their type's default until a caller assigns them.
''' </summary>
Public Class ChequePrintControls

    ''' <summary>
    ''' Starts at -1 rather than 0, but nothing stops -1 or any other value from being assigned
    ''' later.
    ''' </summary>
    Private RowID_ As Long = (-1)
    Property RowID() As Long
        Get
            Return RowID_
        End Get
        Set(ByVal value As Long)
            RowID_ = value
        End Set
    End Property

    ''' <summary>
    ''' String fields start as an empty string, so reading one before it is set gives "" rather than
    ''' Nothing.
    ''' </summary>
    Private RowName_ As String = ""
    Property RowName() As String
        Get
            Return RowName_
        End Get
        Set(ByVal value As String)
            RowName_ = value
        End Set
    End Property

    Private Caption_ As String = ""
    Property Caption() As String
        Get
            Return Caption_
        End Get
        Set(ByVal value As String)
            Caption_ = value
        End Set
    End Property

    ''' <summary>
    ''' Point and Size are structures, so unset they read as (0,0) and 0x0, and the property returns
    ''' a copy: a caller must assign a whole new value, because changing X or Width on the returned
    ''' copy cannot reach the stored field.
    ''' </summary>
    Private Control_Location_ As System.Drawing.Point
    Property Control_Location() As System.Drawing.Point
        Get
            Return Control_Location_
        End Get
        Set(ByVal value As System.Drawing.Point)
            Control_Location_ = value
        End Set
    End Property

    Private Control_Size_ As System.Drawing.Size
    Property Control_Size() As System.Drawing.Size
        Get
            Return Control_Size_
        End Get
        Set(ByVal value As System.Drawing.Size)
            Control_Size_ = value
        End Set
    End Property

    ''' <summary>
    ''' Has no initializer, so it stays Nothing until set; the setter keeps the reference it is
    ''' given, so the caller and this instance share one Font object.
    ''' </summary>
    Private Control_Font_ As System.Drawing.Font
    Property Control_Font() As System.Drawing.Font
        Get
            Return Control_Font_
        End Get
        Set(ByVal value As System.Drawing.Font)
            Control_Font_ = value
        End Set
    End Property

    ''' <summary>
    ''' Unset colors read as Color.Empty.
    ''' </summary>
    Private Control_ForeColor_ As System.Drawing.Color
    Property Control_ForeColor() As System.Drawing.Color
        Get
            Return Control_ForeColor_
        End Get
        Set(ByVal value As System.Drawing.Color)
            Control_ForeColor_ = value
        End Set
    End Property

    Private Control_BackColor_ As System.Drawing.Color
    Property Control_BackColor() As System.Drawing.Color
        Get
            Return Control_BackColor_
        End Get
        Set(ByVal value As System.Drawing.Color)
            Control_BackColor_ = value
        End Set
    End Property

    ''' <summary>
    ''' Visible and Enabled start True, unlike the other fields, which keep their type defaults.
    ''' </summary>
    Private Control_Visible_ As Boolean = True
    Property Control_Visible() As Boolean
        Get
            Return Control_Visible_
        End Get
        Set(ByVal value As Boolean)
            Control_Visible_ = value
        End Set
    End Property

    Private Control_Enabled_ As Boolean = True
    Property Control_Enabled() As Boolean
        Get
            Return Control_Enabled_
        End Get
        Set(ByVal value As Boolean)
            Control_Enabled_ = value
        End Set
    End Property

    ''' <summary>
    ''' When unset, this holds the enum's zero value, RightToLeft.No.
    ''' </summary>
    Private Control_RightToLeft_ As System.Windows.Forms.RightToLeft
    Property Control_RightToLeft() As System.Windows.Forms.RightToLeft
        Get
            Return Control_RightToLeft_
        End Get
        Set(ByVal value As System.Windows.Forms.RightToLeft)
            Control_RightToLeft_ = value
        End Set
    End Property

    Private Control_Text_ As String = ""
    Property Control_Text() As String
        Get
            Return Control_Text_
        End Get
        Set(ByVal value As String)
            Control_Text_ = value
        End Set
    End Property

    ''' <summary>
    ''' When unset, this holds 0, which is not a named ContentAlignment member (TopLeft is 1).
    ''' </summary>
    Private Control_TextAlign_ As System.Drawing.ContentAlignment
    Property Control_TextAlign() As System.Drawing.ContentAlignment
        Get
            Return Control_TextAlign_
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            Control_TextAlign_ = value
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from Control_Text; nothing in this class joins the prefix, text and suffix into
    ''' one string.
    ''' </summary>
    Private Control_TextPrifix_ As String = ""
    Property Control_TextPrifix() As String
        Get
            Return Control_TextPrifix_
        End Get
        Set(ByVal value As String)
            Control_TextPrifix_ = value
        End Set
    End Property

    Private Control_TextSuffix_ As String = ""
    Property Control_TextSuffix() As String
        Get
            Return Control_TextSuffix_
        End Get
        Set(ByVal value As String)
            Control_TextSuffix_ = value
        End Set
    End Property

End Class
