Namespace Databases.STRSYS
''' <summary>
''' Stores masterfile records. The library only builds empty instances of these to name the
''' record type, so each keeps its fixed-width text whole in Record.
''' </summary>
Public MustInherit Class StoresRecord
    Implements IMasterfileRetriever
    ''' <summary>
    ''' The record text is kept exactly as given, neither trimmed nor padded; only Nothing becomes
    ''' "".
    ''' </summary>
    Public Property Record() As String = ""
    Public Sub New(ByVal rec As String)
        Record = If(rec, "")
    End Sub
    Public Function StringToObject(ByVal rec As String, ByVal dataType As Integer) As IMasterfileRetriever Implements IMasterfileRetriever.StringToObject
        ' Activator builds an instance of the runtime subclass through its one-string constructor;
        ' for example, calling this on a STOCK gives a STOCK. A subclass without a public
        ' New(String) would throw here.
        Return CType(Activator.CreateInstance(Me.GetType, New Object() {If(rec, "")}), IMasterfileRetriever)
    End Function
End Class

''' <summary>
''' Each subclass only forwards its text to StoresRecord; the class itself is what marks the record
''' kind.
''' </summary>
Public Class STORES_SYSTEM : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class FY_CONTROL : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class SITE : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class STOCK : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class STOCK_DESC : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class STOCK_EXT : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class STOCK_SITE : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class STOCK_CLASS : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class WHOUSE_LOCATOR : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
Public Class WHOUSE_SITE : Inherits StoresRecord
    Public Sub New(ByVal rec As String)
        MyBase.New(rec)
    End Sub
End Class
End Namespace
