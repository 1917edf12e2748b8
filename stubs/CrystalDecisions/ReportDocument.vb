' Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine). A report
' renderer is not rebuilt: a report here only holds what the program binds to it (its text
' objects, parameter values and data source), and the stand-in viewer shows that as it is.
Namespace CrystalReports.Engine

    Public Class ReportDocument
        Private ReadOnly definition As New ReportDefinition
        Private ReadOnly values As New Dictionary(Of String, Object)
        Private source As Object

        Public Sub New()
        End Sub

        ''' <summary>A typed report names the text objects its layout holds.</summary>
        Protected Sub New(ByVal textObjectNames() As String)
            For Each name As String In textObjectNames
                definition.ReportObjects.Add(New TextObject(name))
            Next
        End Sub

        Public ReadOnly Property ReportDefinition As ReportDefinition
            Get
                Return definition
            End Get
        End Property

        ''' <summary>The stand-in's .rpt layout is a text file naming one text object a line.</summary>
        Public Sub Load(ByVal filename As String)
            If Not IO.File.Exists(filename) Then Throw New Exception("Load report failed.")
            definition.ReportObjects.Clear()
            For Each line As String In IO.File.ReadAllLines(filename)
                If line.Trim() <> "" Then definition.ReportObjects.Add(New TextObject(line.Trim()))
            Next
        End Sub

        Public Sub SetDataSource(ByVal dataSet As Object)
            source = dataSet
        End Sub

        Public Sub SetParameterValue(ByVal name As String, ByVal val As Object)
            values(name) = val
        End Sub

        ''' <summary>What was bound with SetDataSource: a DataTable or a DataSet.</summary>
        Public ReadOnly Property DataSource As Object
            Get
                Return source
            End Get
        End Property

        Public ReadOnly Property ParameterValues As Dictionary(Of String, Object)
            Get
                Return values
            End Get
        End Property
    End Class

    Public Class ReportDefinition
        Private ReadOnly objects As New ReportObjects

        Public ReadOnly Property ReportObjects As ReportObjects
            Get
                Return objects
            End Get
        End Property
    End Class

    ''' <summary>The layout's objects by name; an unknown name throws, as in the real engine.</summary>
    Public Class ReportObjects
        Inherits ObjectModel.KeyedCollection(Of String, ReportObject)

        Protected Overrides Function GetKeyForItem(ByVal item As ReportObject) As String
            Return item.Name
        End Function
    End Class

    Public Class ReportObject
        Public ReadOnly Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class TextObject
        Inherits ReportObject

        Public Property Text As String = ""

        Public Sub New(ByVal name As String)
            MyBase.New(name)
        End Sub
    End Class

End Namespace
