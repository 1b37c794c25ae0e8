' Kinds of GPX element; None is the zero default value.
Option Strict On
Public Enum GpxObjectType

    None

    Attributes

    Metadata

    WayPoint

    Route

    Track

End Enum
