Public Class clsDigiHI700Helper

#Region "Read Web"

    ''' <summary>
    ''' Builds a read request for one scale table. The name is inserted as-is, so it must already be
    ''' valid inside an XML attribute value.
    ''' </summary>
    Public Shared Function GetReadDataTableXML(strTableName As String) As String
        Dim strRet As String = ""

        strRet += "<?xml version=""1.0"" encoding=""utf-8""?>"
        strRet += "<commands>"
        strRet += "<read table=""" & strTableName & """ />"
        strRet += "</commands>"

        Return strRet
    End Function

    ''' <summary>
    ''' The PLU goes unquoted into the where clause, so it is expected to be a bare number. For
    ''' example, "123" gives where="pluid = 123".
    ''' </summary>
    Public Shared Function GetReadPLUDataTableXML(strPLU As String) As String
        Dim strRet As String = ""

        strRet += "<?xml version=""1.0"" encoding=""utf-8""?>"
        strRet += "<commands>"
        strRet += "<read table=""plu"" where=""pluid = " & strPLU & """ />"
        strRet += "</commands>"

        Return strRet
    End Function

#End Region


#Region "Create"

    ''' <summary>
    ''' Returns the template file's markup as one string. The file must hold well-formed XML, or
    ''' Load throws to the caller.
    ''' </summary>
    Public Shared Function GetXMLCreateCommand(strTemplateXmlFilePath As String) As String
        Dim strRet As String = ""

        Dim xmlTemplate As New Xml.XmlDocument
        xmlTemplate.Load(strTemplateXmlFilePath)
        strRet = xmlTemplate.InnerXml

        Return strRet
    End Function

#End Region


#Region "ItemMaint"

    Public Shared Function GetSelectPLUXML(strPLUNumber As String) As String
        Dim strRet As String = ""

        strRet += "<?xml version=""1.0"" encoding=""utf-8""?>"
        strRet += "<commands>"
        strRet += "<selectplu>" & strPLUNumber & "</selectplu>"
        strRet += "</commands>"

        Return strRet
    End Function

    ''' <summary>
    ''' Returns the root element's error attribute. If the reply has no such attribute, the
    ''' exception skips the assignment and "OK" is returned. A reply that cannot be parsed
    ''' returns the parser's message instead.
    ''' </summary>
    Public Shared Function GetPLUResponseStatus(strXML As String) As String
        Dim strRet As String = "OK"
        Dim xml As New Xml.XmlDocument

        Try
            xml.LoadXml(strXML)
            strRet = xml.DocumentElement.SelectSingleNode("./@error").Value
        Catch ex As Xml.XmlException
            strRet = ex.Message
        Catch ex As Exception

        End Try

        Return strRet
    End Function

    Public Shared Function GetAddPLUXML1(strPLUNumber As String) As String
        Dim strRet As String = ""

        strRet += "<?xml version=""1.0"" standalone=""yes""?>"
        strRet += "<Write set=""NewPlu"">"
        strRet += "<DATAPACKET Version=""2.0"">"
        strRet += "<METADATA>"
        strRet += "<FIELDS>"
        strRet += "<FIELD attrname=""PLUnumber"" fieldtype=""i4"" />"
        strRet += "</FIELDS>"
        strRet += "</METADATA>"
        strRet += "<ROWDATA>"
        strRet += "<ROW PLUnumber=""" & strPLUNumber & """ /> "
        strRet += "</ROWDATA>"
        strRet += "</DATAPACKET>"
        strRet += "</Write>"

        Return strRet
    End Function

    Public Shared Function GetAddPLUXML(strPLUNumber As String) As String
        Dim strRet As String = ""

        Dim xmlTemplate As New Xml.XmlDocument
        ' This relative path resolves against the process working directory, not the executable's
        ' folder.
        xmlTemplate.Load("Templates\NewPlu_Write.xml")
        clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@PLUnumber", strPLUNumber)
        strRet = xmlTemplate.InnerXml

        Return strRet
    End Function

#End Region


#Region "ChangeCustomer"

    ''' <summary>
    ''' Unlike the other commands, this one has no commands element around it.
    ''' </summary>
    Public Shared Function GetSelectCustomerXML(strCustomerNumber As String) As String
        Dim strRet As String = ""

        strRet += "<?xml version=""1.0"" encoding=""utf-8""?>"
        strRet += "<selectcustomer>" & strCustomerNumber & "</selectcustomer>"

        Return strRet
    End Function

    Public Shared Function GetCustomerResponseStatus(strXML As String) As String
        Dim strRet As String = "OK"
        Dim xml As New Xml.XmlDocument

        Try
            xml.LoadXml(strXML)
            strRet = xml.DocumentElement.SelectSingleNode("./@error").Value
        Catch ex As Xml.XmlException
            strRet = ex.Message
        Catch ex As Exception

        End Try

        Return strRet
    End Function

#End Region


#Region "Start/Stop Scale"

    ''' <summary>
    ''' Speed is sent only when starting and only when it is not -1; stopping ignores it. The value
    ''' is not range-checked here.
    ''' </summary>
    Public Shared Function GetStartStopInfeedXML(blnStartInfeed As Boolean, Optional intSpeed As Integer = -1) As String
        'conveyorcontrol	speed	xs:nonNegativeInteger 0-51 	conveyor	xs:string				all	Speeds can be set to 1-50 or one of the tilde “~” characters to go to the next faster speed or the next slower speed. Only one tilde is allowed. A setting of 1 means move one one-hundredth of an inch in one minute. Setting the scale to 50 will put the scale into a mode where it starts and stops based on packages on its scan head.
        'conveyorcontrol	state	xs:string				conveyor	all	state	run	run the conveyor
        'conveyorcontrol	state	xs:string				conveyor	all	state	stop	stop the conveyor

        Dim strRet As String = ""

        strRet += "<?xml version=""1.0"" encoding=""utf-8""?>"
        strRet += "<commands>"
        strRet += "<conveyorcontrol>"
        If (blnStartInfeed) Then
            If Not (intSpeed = -1) Then
                strRet += "<speed conveyor=""all"">" & intSpeed.ToString() & " </speed>"
            End If
            strRet += "<state conveyor=""all"">run</state>"
        Else
            strRet += "<state conveyor=""all"">stop</state>"
        End If
        strRet += "</conveyorcontrol>"
        strRet += "</commands>"

        Return strRet
    End Function

#End Region

End Class
