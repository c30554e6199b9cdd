Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ZalvaRo.Controls.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ChartImage() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChartImage"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PropertyGroupImage() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PropertyGroupImage"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PropertyImage() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PropertyImage"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PropertyTabImage() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PropertyTabImage"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
