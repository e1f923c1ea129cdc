Imports System.Xml.Linq
''' <summary>
''' Holds one fixed workflow configuration and hands it to callers as XML text.
''' </summary>
Public Class WorkflowOptionsTest
    ''' <summary>
    ''' GetWorkflowEnabledSteps reads Workflow/Step with Instance, Order and Enabled children, so
    ''' these element names and this nesting must stay.
    ''' </summary>
    Public Shared Function GetEnabledWorkflows() As String

        ' Builds one workflow with two steps, each enabled, whose Order values are the strings 1
        ' and 2, so the receipt step comes before the close step if steps are sorted by that
        ' value; Instance holds a type name as plain text.
        Dim xdoc As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", Nothing), _
            New XElement("Workflows", New XElement("Workflow", _
                New XAttribute("name", "Process License"), _
                    New XElement("Step", _
                        New XAttribute("name", "Create Receipt"), _
                        New XElement("Instance", "ERecordingModule.Workflow.CreateReceipt"), _
                        New XElement("Order", "1"), _
                        New XElement("Enabled", "True") _
                    ), _
                    New XElement("Step", _
                        New XAttribute("name", "Close Form"), _
                        New XElement("Instance", "ERecordingModule.Workflow.CloseTab"), _
                        New XElement("Order", "2"), _
                        New XElement("Enabled", "True") _
                    ) _
                ) _
            ) _
        )
        ' XDocument.ToString leaves out the declaration, so the returned indented text starts at
        ' the Workflows element.
        Return xdoc.ToString()
    End Function
End Class
