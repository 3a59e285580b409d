''' <summary>
''' Security impersonation levels, implicitly numbered 0 through 3 in declaration order.
''' </summary>
Friend Enum SECURITY_IMPERSONATION_LEVEL
    SecurityAnonymous
    SecurityIdentification
    SecurityImpersonation
    SecurityDelegation
End Enum
