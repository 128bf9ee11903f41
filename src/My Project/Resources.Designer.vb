Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Stock1.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _1() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_1", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _2() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_2", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _3() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_3", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _4() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_4", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _5() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_5", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _6() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_6", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _7() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_7", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _8() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_8", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _9() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_9", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _10() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_10", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _11() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_11", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _12() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_12", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _13() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_13", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _14() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_14", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _15() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_15", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _16() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_16", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _17() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_17", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property _18() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_18", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
