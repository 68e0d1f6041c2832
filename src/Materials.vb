''' <summary>
''' Holds the mechanical properties of a part's material, with Steel_1141 as the starting material.
''' Most getters read m_enmMaterial and overwrite their backing field from a built-in table on every
''' read. So a value written through a setter only lasts while the material falls in the branch that
''' leaves the field alone. Safe bending stress is derived from the tensile getter rather than
''' stored separately. Poisson's ratio and Brinell hardness are plain stored values, and
''' Browsable(False) hides every property here from a property grid.
''' </summary>
<System.Serializable()>
Public MustInherit Class Materials
   Inherits Basic
   Protected m_sngServiceFactor As Single
   Protected m_sngTensileStrengthUltimatePSI As Single
   Protected m_sngSpecificWeightofMaterial As Single
   Protected m_sngModulusOfElasticityKSI As Single
   Protected m_sngSafeBendingStressPSI As Single
   Protected m_sngCompressiveYieldStrengthPSI As Single
   Protected m_sngPoissonsRatio As Single
   Protected m_sngBrinellHardness As Single
   ''' <summary>
   ''' Drives the Select Case in each computed getter, so changing it changes what tensile strength,
   ''' modulus, compressive yield, specific weight and safe bending stress report.
   ''' </summary>
   Protected m_enmMaterial As enmMaterial

   ''' <summary>
   ''' Protected because the class is MustInherit. A fresh object reports Steel_1141 values, a
   ''' service factor of 1, a Poisson's ratio of 0.3 and a Brinell hardness of 150 until a derived
   ''' class changes them.
   ''' </summary>
   Protected Sub New()
      MyBase.New()
      m_sngServiceFactor = 1
      m_sngPoissonsRatio = 0.3!
      m_sngBrinellHardness = 150
      m_enmMaterial = enmMaterial.Steel_1141

   End Sub


   <System.ComponentModel.Browsable(False)>
   Public Property sngPoissonsRatio As Single
      Get
         Return Me.m_sngPoissonsRatio
      End Get
      Set(ByVal value As Single)
         Me.m_sngPoissonsRatio = value
      End Set
   End Property


   <System.ComponentModel.Browsable(False)>
   Public Property sngSafeBendingStressPSI As Single
      Get
         ' For Other the branch is empty, so the last value set is returned. Any other material
         ' reads the tensile getter and divides by 3, for example Steel_1141 gives 94300 / 3 ≈
         ' 31433 psi.
         Select Case Me.m_enmMaterial
            Case enmMaterial.Other
            Case Else
               Me.m_sngSafeBendingStressPSI = Me.sngTensileStrengthUltimatePSI / 3
         End Select

         Return Me.m_sngSafeBendingStressPSI
      End Get
      Set(ByVal value As Single)
         Me.m_sngSafeBendingStressPSI = value
      End Set
   End Property

   <System.ComponentModel.Browsable(False)>
   Public Property sngCompressiveYieldStrengthPSI As Single
      Get
         ' Each read rewrites the field. A value given to the setter survives only for Other, and
         ' any material without its own case reads 0.
         Select Case Me.m_enmMaterial
            Case enmMaterial.Aluminum_6061
               Me.m_sngCompressiveYieldStrengthPSI = 0
            Case enmMaterial.Bronze_Ampco18
               Me.m_sngCompressiveYieldStrengthPSI = 145000
            Case enmMaterial.Cast_Iron
               Me.m_sngCompressiveYieldStrengthPSI = 109000
            Case enmMaterial.Steel_1141
               Me.m_sngCompressiveYieldStrengthPSI = 170000
            Case enmMaterial.Other
            Case Else
               Me.m_sngCompressiveYieldStrengthPSI = 0
         End Select

         Return Me.m_sngCompressiveYieldStrengthPSI
      End Get
      Set(ByVal value As Single)
         Me.m_sngCompressiveYieldStrengthPSI = value
      End Set
   End Property

   <System.ComponentModel.Browsable(False)>
   Public Property sngTensileStrengthUltimatePSI As Single
      Get
         ' Unlike the other cases, Other leaves the field untouched, which lets a caller enter a
         ' custom strength. That custom strength also feeds the safe bending stress getter.
         Select Case Me.m_enmMaterial
            Case enmMaterial.Aluminum_6061
               Me.m_sngTensileStrengthUltimatePSI = 39000
            Case enmMaterial.Bronze_Ampco18
               Me.m_sngTensileStrengthUltimatePSI = 105000
            Case enmMaterial.Cast_Iron
               Me.m_sngTensileStrengthUltimatePSI = 31000
            Case enmMaterial.Steel_1141
               Me.m_sngTensileStrengthUltimatePSI = 94300
            Case enmMaterial.Other
            Case Else
               Me.m_sngTensileStrengthUltimatePSI = 0
         End Select

         Return Me.m_sngTensileStrengthUltimatePSI
      End Get
      Set(ByVal value As Single)
         Me.m_sngTensileStrengthUltimatePSI = value
      End Set
   End Property

   <System.ComponentModel.Browsable(False)>
   Public Property sngModulusOfElasticityKSI As Single
      Get
         ' Values are in ksi, so 29700 for Steel_1141 means 29.7 million psi.
         Select Case Me.m_enmMaterial
            Case enmMaterial.Aluminum_6061
               Me.m_sngModulusOfElasticityKSI = 10000
            Case enmMaterial.Bronze_Ampco18
               Me.m_sngModulusOfElasticityKSI = 17000.0#
            Case enmMaterial.Cast_Iron
               Me.m_sngModulusOfElasticityKSI = 13100.0#
            Case enmMaterial.Steel_1141
               Me.m_sngModulusOfElasticityKSI = 29700.0#
            Case enmMaterial.Other
            Case Else
               Me.m_sngModulusOfElasticityKSI = 0
         End Select

         Return Me.m_sngModulusOfElasticityKSI
      End Get
      Set(ByVal value As Single)
         Me.m_sngModulusOfElasticityKSI = value
      End Set
   End Property

   <System.ComponentModel.Browsable(False)>
   Public Property sngSpecificWeightofMaterial As Single
      Get
         ' The bounds are tested from the top and the first match wins. Enum codes of 101 and up
         ' keep the stored value, 51 to 100 give 0.284, 20 to 50 give 0.258, 10 to 19 give 0.269,
         ' 1 to 9 give 0.0975, and anything below 1 gives 0.
         Select Case True
            Case CInt(Me.m_enmMaterial) >= 101
            Case CInt(Me.m_enmMaterial) >= 51
               Me.m_sngSpecificWeightofMaterial = 0.284
            Case CInt(Me.m_enmMaterial) >= 20
               Me.m_sngSpecificWeightofMaterial = 0.258
            Case CInt(Me.m_enmMaterial) >= 10
               Me.m_sngSpecificWeightofMaterial = 0.269
            Case CInt(Me.m_enmMaterial) >= 1
               Me.m_sngSpecificWeightofMaterial = 0.0975
            Case Else
               Me.m_sngSpecificWeightofMaterial = 0
         End Select

         Return Me.m_sngSpecificWeightofMaterial
      End Get
      Set(ByVal value As Single)
         Me.m_sngSpecificWeightofMaterial = value
      End Set
   End Property

   ''' <summary>
   ''' Not tied to the material, so switching m_enmMaterial leaves whatever hardness was last set,
   ''' or 150 by default.
   ''' </summary>
   <System.ComponentModel.Browsable(False)>
   Public Property sngBrinellHardness As Single
      Get
         Return Me.m_sngBrinellHardness
      End Get
      Set(ByVal value As Single)
         Me.m_sngBrinellHardness = value
      End Set
   End Property


End Class
