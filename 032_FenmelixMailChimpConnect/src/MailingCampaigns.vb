' Declares a class with no members, so it holds no state and does nothing.
Imports Act.Framework
Imports Act.Framework.Lookups
Imports PerceptiveMCAPI.Types


Public Class MailingCampaigns


End Class
