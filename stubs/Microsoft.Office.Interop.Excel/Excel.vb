' Stand-in for Excel's primary interop assembly and for Excel itself, a COM server that can't run
' here. It holds only the members that frmSheetNm calls. Workbooks.Open reads the real file with
' ExcelDataReader and gives its worksheets in order.

Public Class Application
    Public Property DisplayAlerts As Boolean = True
    Public ReadOnly Property Workbooks As New Workbooks

    ''' <summary>
    ''' The caller releases each object with Marshal.ReleaseComObject, which off Windows throws for
    ''' anything that is not a COM object. When the first Application is created, Released is put in
    ''' front of that method.
    ''' </summary>
    Shared Sub New()
        Dim harmony As New Harmony(GetType(Application).Namespace)
        harmony.Patch(GetType(Marshal).GetMethod("ReleaseComObject"), New HarmonyMethod(GetType(Application).GetMethod("Released", BindingFlags.NonPublic Or BindingFlags.Static)))
    End Sub

    ''' <summary>
    ''' Lets this assembly's own objects count as released, with no reference left, and leaves every
    ''' other object to the original method.
    ''' </summary>
    Private Shared Function Released(ByVal o As Object, ByRef __result As Integer) As Boolean
        If o IsNot Nothing AndAlso o.GetType().Assembly Is GetType(Application).Assembly Then
            __result = 0
            Return False
        End If
        Return True
    End Function

    Public Sub Quit()
    End Sub
End Class

Public Class ApplicationClass
    Inherits Application
End Class

Public Class Workbooks
    Public Function Open(ByVal Filename As String) As Workbook
        Return New Workbook(Filename)
    End Function
End Class

Public Class Workbook
    Public ReadOnly Property Worksheets As New Sheets

    Friend Sub New(ByVal Filename As String)
        Using stream As FileStream = File.Open(Filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
              reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
            Do
                Worksheets.Items.Add(New Worksheet With {.Name = reader.Name})
            Loop While reader.NextResult()
        End Using
    End Sub

    Public Sub Close()
    End Sub
End Class

Public Class Sheets
    Friend ReadOnly Items As New List(Of Worksheet)

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    ''' <summary>
    ''' Excel's collections count from 1.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Object
        Get
            Return Items(CInt(Index) - 1)
        End Get
    End Property
End Class

Public Class Worksheet
    Public Property Name As String
End Class
