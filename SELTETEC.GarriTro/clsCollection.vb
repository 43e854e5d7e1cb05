''' <summary>
''' Gemeinsame Basisklasse für verschiedene Collection-Objekte
''' </summary>
''' <remarks>
''' <para>Implementierung siehe clsUsers</para>
''' <code>
''' Public Class clsUsers
'''     Inherits clsCollection
'''     Implements IXML
''' 
'''     Public Overloads Function Add(ByVal u As clsUser) As clsUser
'''         Add(CStr(u.id), u)
'''         Add = u
'''     End Function
''' 
'''     Public Overloads Function Item(ByVal sKey As String) As clsUser
'''         Item = MyBase.Item(sKey)
'''     End Function
''' 
'''     Public Overloads Function Item(ByVal iKey As Integer) As clsUser
'''         Item = MyBase.Item(iKey)
'''     End Function
''' End Class
'''</code>
''' </remarks>
Public MustInherit Class clsCollection
    Inherits clsXML

    ''' <summary>
    ''' Collection as generic object's container
    ''' </summary>
    ''' <remarks>no globals used</remarks>
    Private m_col As Collection

    ''' <summary>
    ''' Clear collection
    ''' </summary>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Sub Clear()
        Try
            ' Clear assigns a new Collection instead of emptying the old one. A reference obtained
            ' earlier from Items() still holds the old entries.
            m_col = New Collection
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Item by integer id
    ''' </summary>
    ''' <param name="iKey">id to look for in collection</param>
    ''' <returns>object found in collection</returns>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Function Item(ByVal iKey As Integer) As Object
        Try
            ' This looks up by key, not by position: Item(5) finds the entry with key "5", not the
            ' fifth entry. ItemIndex gives positional access.
            Item = Item(iKey.ToString())
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Add object
    ''' </summary>
    ''' <param name="o">object containing both id and object itself</param>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Sub Add(ByVal o As Object)
        Try
            ' The id member is resolved late-bound at run time. If an object has no id, the error
            ' goes to the handler and nothing is added.
            Add(CStr(o.id), o)
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Add object
    ''' </summary>
    ''' <param name="iKey">id to add</param>
    ''' <param name="o">object to add to collection</param>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Sub Add(ByVal iKey As Integer, ByVal o As Object)
        Try
            Add(iKey.ToString(), o)
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Add object
    ''' </summary>
    ''' <param name="sKey">key to add</param>
    ''' <param name="o">object to add to list</param>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Sub Add(ByVal sKey As String, ByVal o As Object)
        Try
            ' A duplicate key makes Collection.Add throw ArgumentException, and the Catch below
            ' turns that into a replace: the old entry is removed and the new one is appended at
            ' the end. With keys "1","2","3", adding "1" again leaves the order "2","3","1", so
            ' positions shift and lastItem returns the replaced object.
            m_col.Add(o, sKey)
        Catch ex As System.ArgumentException
            ' collision
            Call Remove(sKey)
            m_col.Add(o, sKey)
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Get item by Key
    ''' </summary>
    ''' <param name="sKey">key to search for</param>
    ''' <returns>object found</returns>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Function Item(ByVal sKey As String) As Object
        Try
            Item = m_col.Item(sKey)
        Catch e As System.ArgumentException
            ' undefined key
            Item = Nothing
        Catch e As System.IndexOutOfRangeException
            ' index out of range
            Item = Nothing
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Get Item by Index
    ''' </summary>
    ''' <param name="iIndex">index to search for</param>
    ''' <returns>object found</returns>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Function ItemIndex(ByVal iIndex As Integer) As Object
        Try
            ' Collection positions are 1-based, so 0 or Count + 1 returns Nothing here.
            ItemIndex = m_col.Item(iIndex)
        Catch e As System.ArgumentException
            ' undefined key
            ItemIndex = Nothing
        Catch e As System.IndexOutOfRangeException
            ' index out of range
            ItemIndex = Nothing
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Count number of entries
    ''' </summary>
    ''' <returns>count value</returns>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Function Count() As Integer
        Try
            Count = m_col.Count
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Get last item inserted into the list
    ''' </summary>
    ''' <returns>object found</returns>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Function lastItem() As Object
        Try
            If m_col.Count = 0 Then
                lastItem = Nothing
            Else
                ' With 1-based positions, Count is the index of the last entry.
                lastItem = m_col.Item(Me.Count)
            End If
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Get first item added into list
    ''' </summary>
    ''' <returns>object found</returns>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Function firstItem() As Object
        Try
            If m_col.Count = 0 Then
                firstItem = Nothing
            Else
                ' Position 1 is the first entry in insertion order.
                firstItem = m_col.Item(1)
            End If
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' return collection itself
    ''' </summary>
    ''' <returns>ICollection</returns>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Function Items() As System.Collections.ICollection
        Try
            ' This returns the live inner collection, not a copy.
            Items = m_col
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Remove item by integer id
    ''' </summary>
    ''' <param name="iKey">id of object to be removed</param>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Sub Remove(ByVal iKey As Integer)
        Try
            ' CStr gives the same text as ToString in Add(Integer), for example 42 becomes "42",
            ' so the integer overloads address the same keys.
            Remove(CStr(iKey))
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remove item by string key
    ''' </summary>
    ''' <param name="sKey">key of object to be removed</param>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Sub Remove(ByVal sKey As String)
        Try
            ' Removing a key that is not present throws, and the error is passed to the handler.
            m_col.Remove(sKey)
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' constructor
    ''' </summary>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Public Sub New()
        ' The handler is created before the Try because every Catch in this class calls it.
        If g_Errorhandler Is Nothing Then g_Errorhandler = New clsErrorHandler(1)
        Try
            Call Clear()
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Special Implementaion of XML_SaveNodes for collection like classes.
    ''' </summary>
    ''' <param name="xmlDoc">xml document</param>
    ''' <param name="node">node to store in</param>
    ''' <remarks>globals used: g_Errorhandler</remarks>
    Protected Overrides Sub XML_SaveNodes(ByRef xmlDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        Try
            For Each o As Object In Items()
                ' XML_CreateNode is called late-bound on each item in insertion order. If an item
                ' lacks it, the loop stops and the remaining items are not written.
                o.XML_CreateNode(node)
            Next
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub
End Class
