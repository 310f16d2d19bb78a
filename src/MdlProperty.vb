Imports System.Reflection

Module MdlProperty
    ''' <summary>
    ''' Set the value of a given property (Name) to all controls within a specific
    ''' container. If the property name does not exist for a particular control,
    ''' the property is not set for that control.
    ''' </summary>
    ''' <param name="oContainer">
    ''' The control that contains the controls to process (can be a Form)
    ''' </param>
    ''' <param name="refControl">
    ''' A control whose type selects the controls to process
    ''' </param>
    ''' <param name="thePropName">
    ''' The name of the property to set
    ''' </param>
    ''' <param name="thePropVal">
    ''' The value to set
    ''' </param>
    ''' <param name="bSubContainerAlso">
    ''' Include Controls in child Controls
    ''' </param>

    Public Sub SetControlsPropVal(ByVal oContainer As Windows.Forms.Control, ByVal refControl As System.Windows.Forms.Control, ByVal thePropName As String, Optional ByVal thePropVal As Object = Nothing, Optional ByVal bSubContainerAlso As Boolean = True)
        '' Der Type des angegebenen Controls
        Dim t As System.Type = refControl.GetType()

        '' Wenn es keinen angegebenen Container gibt, nichts tun
        If Not IsNothing(oContainer) Then
            ' A control with children is only descended into and is never set itself. The nested
            ' call omits bSubContainerAlso, so deeper levels always recurse. A leaf is set only
            ' when its type equals refControl's type exactly, so subclasses are skipped.
            For Each oControl As Windows.Forms.Control In oContainer.Controls
                '' Wenn die Eigenschaft existiert
                If CtrlPropertyExists(oControl, thePropName) Then
                    '' Eventuell auch Container innerhalb von Containern prüfen
                    If (bSubContainerAlso) AndAlso (oControl.Controls.Count > 0) Then
                        '' Existiert eine Eigenschaft in einem Container, wird dieser durchlaufen
                        SetControlsPropVal(oControl, refControl, thePropName, thePropVal)
                    Else
                        '' Wenn das Control vom angegebenen Typ ist
                        If (oControl.GetType().Equals(t)) Then
                            '' Eigenschaft festlegen
                            oControl.GetType().GetProperty(thePropName).SetValue(oControl, thePropVal, Nothing)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same walk as SetControlsPropVal but without the type filter. Every leaf control gets the
    ''' value, and containers themselves are not set.
    ''' </summary>
    Public Sub SetAllControlsPropVal(ByVal oContainer As Windows.Forms.Control, ByVal thePropName As String, Optional ByVal thePropVal As Object = Nothing, Optional ByVal bSubContainerAlso As Boolean = True)
        '' Wenn es keinen angegebenen Container gibt, nichts tun
        If Not IsNothing(oContainer) Then
            For Each oControl As Windows.Forms.Control In oContainer.Controls
                '' Wenn die Eigenschaft existiert
                If CtrlPropertyExists(oControl, thePropName) Then
                    '' Eventuell auch Container innerhalb von Containern prüfen
                    If (bSubContainerAlso) AndAlso (oControl.Controls.Count > 0) Then
                        '' Existiert eine Eigenschaft in einem Container, wird dieser durchlaufen
                        SetAllControlsPropVal(oControl, thePropName, thePropVal)
                    Else
                        '' Eigenschaft festlegen
                        oControl.GetType().GetProperty(thePropName).SetValue(oControl, thePropVal, Nothing)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Check if a given property exists
    ''' </summary>
    ''' <param name="theCtrl">
    ''' The control to check for the given property
    ''' </param>
    ''' <param name="thePropName">
    ''' The property that should be checked
    ''' </param>
    Public Function CtrlPropertyExists(ByVal theCtrl As System.Windows.Forms.Control, ByVal thePropName As String) As Boolean
        Dim BFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public
        Dim Result As Boolean

        ' The lookup runs on theCtrl's own type, so a property declared only by a derived type,
        ' such as ReadOnly on TextBoxBase, counts. The match uses exact casing, as the GetProperty
        ' calls in the setters do.
        Result = theCtrl.GetType().FindMembers(MemberTypes.Property, BFlags, Function(member As MemberInfo, criteria As Object) member.Name.Equals(thePropName), Nothing).Length > 0

        Return Result
    End Function
End Module
