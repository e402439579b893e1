' Each enum below has one member, the unset value a new object's field holds.
<Serializable()> Public Enum SNMP_InterfaceType
    ''' <summary>
    ''' None is 0, so Enum.IsDefined is true only for 0. A number cast to one of these enums keeps
    ''' its value, and ToString shows that value as digits.
    ''' </summary>
    None
End Enum

<Serializable()> Public Enum SNMP_DataType
    None
End Enum

<Serializable()> Public Enum Interface_TrunkState
    None
End Enum

<Serializable()> Public Enum IPSLA_RTT_Monitor_Types
    None
End Enum

<Serializable()> Public Enum IPSLA_RTT_Monitor_Protocols
    None
End Enum

<Serializable()> Public Enum LldpSystemCapabilitiesMap
    None
End Enum

<Serializable()> Public Enum LldpPortIdSubtype
    None
End Enum

<Serializable()> Public Enum LldpChassisIdSubtype
    None
End Enum

<Serializable()> Public Enum LldpManAddrIfSubtype
    None
End Enum

<Serializable()> Public Enum vtpVlanType
    None
End Enum

<Serializable()> Public Enum vtpVlanState
    None
End Enum

<Serializable()> Public Enum StpProtocolSpecification
    None
End Enum

<Serializable()> Public Enum StpPortState
    None
End Enum

<Serializable()> Public Enum StpPortEnable
    None
End Enum
