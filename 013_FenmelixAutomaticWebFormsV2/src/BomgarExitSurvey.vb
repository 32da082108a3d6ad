' Defines the XmlSerializer shape of an exit survey list. The exit_survey_list root holds
' exit_survey elements, and each has an lsid attribute, session fields and a question_list of
' question elements whose answer_list carries the answer text.
Imports System.Collections.Generic
Imports System.Xml.Serialization

<XmlRoot("exit_survey_list")> _
Public Class BomgarExitSurveyList
   Inherits List(Of BomgarExitSurvey)

End Class


<XmlType("exit_survey")> _
Public Class BomgarExitSurvey

   <XmlAttribute("lsid")> _
   Public Property LSID As String
   ''' <summary>
   ''' XmlArray wraps the items in a question_list element, and each item takes its element name
   ''' from BomgarQuestion's XmlType.
   ''' </summary>
   <XmlArray("question_list")> _
   Public Property QuestionList As List(Of BomgarQuestion)
   <XmlElement("rep_resolved")> _
   Public Property RepResolved As Integer
   <XmlElement("session_type")> _
   Public Property SessionType As String
   <XmlElement("submitted_by")> _
   Public Property SubmittedBy As String
End Class


<XmlType("question")> _
Public Class BomgarQuestion

   <XmlAttribute("id")> _
   Public Property Id As String
   <XmlElement("name")> _
   Public Property Name As String
   <XmlElement("type")> _
   Public Property Type As String
   <XmlElement("label")> _
   Public Property Label As String
   <XmlElement("report_header")> _
   Public Property ReportHeader As String
   <XmlElement("answer_list")> _
   Public Property AnswerList As BomgarAnswerList
End Class

<XmlType("answer_list")> _
Public Class BomgarAnswerList
   ''' <summary>
   ''' Maps the answer child element to one string.
   ''' </summary>
   <XmlElement("answer")> _
   Public Property Answer As String
End Class
