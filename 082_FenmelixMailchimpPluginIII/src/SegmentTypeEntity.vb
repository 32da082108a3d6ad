Imports Act.Framework.ComponentModel
Imports Act.Framework.Core
Imports Act.UI
Imports Fenmelix.MailchimpConnectIII
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.ACTExpoEC

''' <summary>
'''   Used to create and maintain a Partially-qualified entity.
''' </summary>
''' <remarks>
'''   This class implements the entity type schema, i.e. the structure
'''   that all entities of a given type have in common.
''' </remarks>
Partial Class SegmentTypeEntity
  Inherits EntityTypeBase
  Implements Act.Framework.IEntityType

  ''' <summary>
  ''' Logs the passed message
  ''' </summary>
  Overloads Shared Sub log(message As String, Optional e As Exception = Nothing)
    ' A logging failure is swallowed so it never reaches the caller. The prefix has no trailing
    ' space, e.g. "[SegmentTypeEntity]" directly followed by the message.
    Try
      MailchimpLogger.log("[SegmentTypeEntity]" & message, e)
    Catch
    End Try
  End Sub

  ''' <summary>
  ''' Logs the passed NON-critical message
  ''' </summary>
  Overloads Shared Sub logNC(message As String)
    Try
      ' Written only when VerboseLog is on; a failure reading the setting is swallowed too.
      If My.Settings.VerboseLog Then MailchimpLogger.log("[SegmentTypeEntity]" & message)
    Catch
    End Try
  End Sub

End Class


  ''' <summary>
  ''' Represents a partially-qualified entity object.
  ''' </summary>
  Partial Class SegmentTypeEntityEntity : Inherits EntityBase(Of SegmentTypeEntityEntity)
    Implements IEntity, IEntity2

    ''' <summary>
    ''' Logs the passed message
    ''' </summary>
    Overloads Shared Sub log(message As String, Optional e As Exception = Nothing)
      Try
        ' Same as the type's log, with this class's prefix.
        MailchimpLogger.log("[SegmentTypeEntityEntity]" & message, e)
      Catch
      End Try
    End Sub

    ''' <summary>
    ''' Logs the passed NON-critical message
    ''' </summary>
    Overloads Shared Sub logNC(message As String)
      Try
        ' Only logged when VerboseLog is on; errors are swallowed.
        If My.Settings.VerboseLog Then MailchimpLogger.log("[SegmentTypeEntityEntity]" & message)
      Catch
      End Try
    End Sub


  End Class

  ''' <summary>
  ''' Represents a list of entities.
  ''' </summary>
  Partial Class SegmentTypeEntityEntityList : Inherits EntityList(Of SegmentTypeEntityEntity)

    ''' <summary>
    ''' Logs the passed message
    ''' </summary>
    Overloads Shared Sub log(message As String, Optional e As Exception = Nothing)
      Try
        ' Logging errors are swallowed; the prefix names this list class.
        MailchimpLogger.log("[SegmentTypeEntityEntityList]" & message, e)
      Catch
      End Try
    End Sub

  End Class


  ''' <summary>
  ''' Interface for the <see cref="SegmentTypeEntityEntity">entity</see>.
  ''' </summary>
  Partial Interface ISegmentTypeEntityEntity : Inherits IEntity

  End Interface


  ''' <summary>
  ''' Manages <see cref="SegmentTypeEntityEntity">entities</see>.
  ''' </summary>
  Partial Class SegmentTypeEntityEntityManager
    Inherits EntityManagerBase(Of SegmentTypeEntityEntity, SegmentTypeEntityEntityList)

    ''' <summary>
    ''' Logs the passed message
    ''' </summary>
    Overloads Shared Sub log(message As String, Optional e As Exception = Nothing)
      Try
        ' Logging errors are swallowed; the prefix names this manager class.
        MailchimpLogger.log("[SegmentTypeEntityEntityManager]" & message, e)
      Catch
      End Try
    End Sub

  End Class
