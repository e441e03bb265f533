' Keeps parsed LDIF data in memory: each LineInfo maps attribute names to LDIFAttribute records,
' and each record holds a list of values plus parent and child lists. The DN is stored as the
' first value of the "dn" attribute. It is written through UpdateSingleValue and read back by the
' DN property. LineInfo also tracks a set of requested child DNs, which RequestChildren adds to
' and DeclareChildren removes from. Copies made by Clone and CloneAttributes share their value
' lists with the source.
Option Strict On

Module LDIFToCSV

    ' Define a class that can store an attribute
    Public Class LDIFAttribute
        Public sAttributeName As String
        Public alstAttributeValues As ArrayList
        Public alstParents As ArrayList
        Public alstChildren As ArrayList
        ''' <summary>
        ''' Shallow copy: the new record points at the same three lists, so a value added through
        ''' either record shows up in both.
        ''' </summary>
        Function Clone() As LDIFAttribute
            Dim a As New LDIFAttribute
            a.sAttributeName = sAttributeName
            a.alstAttributeValues = alstAttributeValues
            a.alstParents = alstParents
            a.alstChildren = alstChildren
            Return a
        End Function
    End Class

    ' A class that stores a row of data from the LDIF input
    ' This is essentially a dictionary that allows you to store
    ' values for single-valued properties
    Public Class LineInfo
        Dim datProperties As New Dictionary(Of String, LDIFAttribute)
        Dim datPending As Dictionary(Of String, LDIFAttribute)
        Dim datChildren As Dictionary(Of String, String)
        Public Property DN() As String
            Get
                ' With no "dn" entry this returns an empty string rather than Nothing, and only
                ' the first stored value is ever read.
                If datProperties.ContainsKey("dn") Then
                    Return datProperties("dn").alstAttributeValues(0).ToString
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                UpdateSingleValue("dn", Value)
            End Set
        End Property
        ''' <summary>
        ''' Keyed by the DN itself, so requesting a DN twice keeps one entry; removing a DN that is
        ''' absent does nothing.
        ''' </summary>
        Sub RequestChildren(ByVal DN As String)
            If Not datChildren.ContainsKey(DN) Then
                ' new child request
                datChildren.Add(DN, DN)
            End If
        End Sub
        Sub DeclareChildren(ByVal DN As String)
            If datChildren.ContainsKey(DN) Then
                datChildren.Remove(DN)
            End If
        End Sub
        ''' <summary>
        ''' datProperties is already created at its declaration, so only the other two dictionaries
        ''' are built here.
        ''' </summary>
        Sub New()
            datPending = New Dictionary(Of String, LDIFAttribute)
            datChildren = New Dictionary(Of String, String)
        End Sub

        ' Update a value
        Private Sub UpdateSingleValue(ByVal key As String, ByVal sNewValue As String)
            ' Removing first lets Add succeed when the key exists, so any earlier values are
            ' dropped and exactly one remains.
            If datProperties.ContainsKey(key) Then
                datProperties.Remove(key)
            End If
            Dim a As New LDIFAttribute
            a.sAttributeName = key
            a.alstAttributeValues = New ArrayList
            a.alstAttributeValues.Add(sNewValue)
            datProperties.Add(key, a)
        End Sub
        ''' <summary>
        ''' Only names and value lists are carried over, and the lists are shared. The copy's parent
        ''' and child lists stay Nothing, and its pending and children sets start empty.
        ''' </summary>
        Function CloneAttributes() As LineInfo
            Dim nli As New LineInfo
            For Each kvp As KeyValuePair(Of String, LDIFAttribute) In datProperties
                nli.datProperties.Add(kvp.Key, New LDIFAttribute)
                nli.datProperties(kvp.Key).sAttributeName = kvp.Value.sAttributeName
                nli.datProperties(kvp.Key).alstAttributeValues = kvp.Value.alstAttributeValues
            Next
            Return nli
        End Function
        Function GetValue(ByVal sAttributeName As String) As LDIFAttribute
            If datProperties.ContainsKey(sAttributeName) Then
                Return datProperties(sAttributeName)
            Else
                Return Nothing
            End If
        End Function

    End Class

    ''' <summary>
    ''' Throws a plain Exception with the message "Nothing" for a Nothing argument and otherwise has
    ''' no effect.
    ''' </summary>
    Sub VerifyNotNothing(ByVal o As Object)
        If o Is Nothing Then
            Throw New Exception("Nothing")
        End If
    End Sub

End Module
