''' <summary>
''' Special line item processing for comment and other line types
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class OtherLineItem
    Inherits LineItem

    ''' <summary>
    ''' Builds a line item with only its type set, using the base parameterless constructor; the
    ''' type is assigned after the base constructor has run, so the value given here is the one the
    ''' object keeps.
    ''' </summary>
    Public Sub New(ByRef myLineType As hitLineType)
        MyBase.New()
        m_lineType = myLineType
    End Sub

    ''' <summary>
    ''' The caller chooses the line type, which lets this class serve comment lines and other types
    ''' that have no fixed-type subclass.
    ''' </summary>
    Public Sub New(ByRef myLineType As hitLineType, ByRef QWApp As Object, ByRef myLineNumber As Integer, ByRef setup As Settings, ByRef selected() As String, ByRef doc As Document)
        MyBase.New(QWApp, myLineNumber, setup, selected, doc)
        m_lineType = myLineType
    End Sub

    Public Sub New(ByRef myLineType As hitLineType, ByRef QWApp As Object, ByRef myLineNumber As Integer, ByRef setup As Settings, ByRef selected() As String, ByRef doc As Document, ByRef iLongDescription As Integer)
        ' Uses the base form that takes a long-description index, passing it along with the host
        ' application, line number, settings and document.
        MyBase.New(QWApp, myLineNumber, setup, doc, iLongDescription)
        m_lineType = myLineType
    End Sub

End Class

''' <summary>
''' Special line item processing for products and services
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class ProductLineItem
    Inherits LineItem

    ''' <summary>
    ''' Always marks the line as ProductService and forwards the long-description index to the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByRef QWApp As Object, ByRef myLineNumber As Integer, ByRef setup As Settings, ByRef selected() As String, ByRef doc As Document, ByRef iLongDescription As Integer)
        MyBase.New(QWApp, myLineNumber, setup, selected, doc, iLongDescription)
        m_lineType = hitLineType.ProductService
    End Sub

End Class

''' <summary>
''' Special line item processing for percent discount lines
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class DiscountLineItem
    Inherits LineItem

    Public Sub New(ByRef QWApp As Object, ByRef myLineNumber As Integer, ByRef setup As Settings, ByRef selected() As String, ByRef doc As Document)
        ' Percent discount lines use the base form without a long-description index.
        MyBase.New(QWApp, myLineNumber, setup, selected, doc)
        m_lineType = hitLineType.PercentDiscount
    End Sub

End Class

''' <summary>
''' Special line item processing for percent charge lines
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class ChargeLineItem
    Inherits LineItem

    Public Sub New(ByRef QWApp As Object, ByRef myLineNumber As Integer, ByRef setup As Settings, ByRef selected() As String, ByRef doc As Document)
        ' Same base form as the discount line; only the fixed type assigned afterwards differs.
        MyBase.New(QWApp, myLineNumber, setup, selected, doc)
        m_lineType = hitLineType.PercentCharge
    End Sub

End Class
