''' <summary>
''' Holds every tunable setting as a public field with an inline default, so a newly constructed
''' instance is already a complete default configuration that callers change field by field. Nothing
''' here checks values or keeps them consistent with one another; each consumer reads only the
''' fields it needs. Two nested enums give the allowed choices for the analysis type and the
''' clustering metric. cls_GlobalSpace creates one instance with these defaults, and that instance
''' is serialized along with it.
''' </summary>
<System.Serializable()> _
Public Class cls_Parameters
    Public b_DoDynamicLoadBalancing As Boolean = True
    Public b_DoUseParallel As Boolean = True
    Public b_useMemCache As Boolean = True
    Public s_MemCahceFnp As String = "X:\PAN_lab\Mem_Cache\mem_cache.bin"
    Public s_PresetName As String = ""
    Public b_GenerateFPs_onTextLoad As Boolean = True
    Public b_DoFPAlphaSort As Boolean = True
    Public b_DoNgramExpand_byDeletion As Boolean = False 'NOT RECOMENDABLE
    Public b_DoNgramExpand_byOddEven As Boolean = False 'COMING SOON
    Public b_DoStemming As Boolean = True
    Public b_RemoveDiacritics As Boolean = False
    Public b_PreprocessWords_RemovePunctuationSigns As Boolean = False
    Public b_DoRemoveDuplicateFPs As Boolean = True
    Public b_DoRemoveNonUniqueFPs As Boolean = True 'for semi-unique fps = 1, and eliminate the rest
    Public i_MinSentenceLengthChars As Int32 = 0
    Public i_MinWordsInSentence As Int32 = 0
    Public i_SentenceStep As Int32 = 1
    Public i_EuclidianClusteringDistance As Int32 = 150
    Public b_GenerateRegularFPs As Boolean = True
    Public i_FP_step As Int32 = 1
    Public i_FP_length As Int32 = 5
    Public b_DoDebugPerformanceInfo As Boolean = True
    Public b_DoDataValidation As Boolean = True
    Public b_DoDebugEachFP As Boolean = False
    Public b_DoDebugEachRawSentence As Boolean = False
    Public i_MinClusterLength_Chars_before_merge_01 As Int32 = 130 '0 - not applied
    Public i_MinClusterLength_Chars_after_merge_02 As Int32 = 130
    Public i_MinClusterFpsCount_before_merge_01 As Int32 = 10
    Public i_MinClusterFpsCount_after_merge_02 As Int32 = 10
    Public i_MinClusterFpsCount_DBScan As Int32 = 2
    Public i_ClusterDimentionsMaxSkew As Int32 = 3
    Public i_TotalClusterMergeDistanceChars As Int32 = 3000
    Public i_MinDiagonalFPsPercent As Int32 = 60 '0 - not applied
    Public i_MaxAvgDistanceIn_ZeroDiagonal As Int32 = 40
    Public i_HistogramBandsNumber As Int32 = 12 '0 - not applied -- Seems not to make a difference so not tuneable for now, remove feature in an upper version of code
    Public i_VerticalBorderDelta As Int32 = 200
    Public i_SignificantFPsCount As Int32 = 200

    Public b_use_filter_DimentionRelation As Boolean = True
    Public b_use_filter_MaxMAD As Boolean = False
    Public b_use_filter_MinDiagonalPercent As Boolean = True
    Public b_use_filter_MinDiagonalPercent_inFMerge As Boolean = True
    Public b_use_filter_MinFPsCount As Boolean = True
    Public b_use_filter_MinCharsLength As Boolean = True
    Public b_use_filter_RemoveVerticals As Boolean = True

#Region "Ellipse-EX features"
    ''' <summary>
    ''' Each new cls_Parameters builds its own cls_Ellipse, so two separately constructed parameter
    ''' sets never start out sharing one. Because this class is marked serializable, cls_Ellipse
    ''' must be serializable too before a formatter can persist the whole object.
    ''' </summary>
    Public cls_Ellipse As New cls_Ellipse
    ''' <summary>
    ''' Defaults to Ellipse, value 1. The enum it uses is declared further down the class, which VB
    ''' allows.
    ''' </summary>
    Public pen_ClusteringMetricsType As p_ClusteringMetricsType = p_ClusteringMetricsType.Ellipse

    Public i_Eclipse_R1 As Int32 = 50
    Public i_Eclipse_R2 As Int32 = 600
    Public i_Eclipse_Angle As Int32 = 135
    Public i_DBScan_Min_points_in_cluster As Int32 = 1
    Public i_noise_DetectionWindowSize As Int32 = 100
    Public i_noise_Global_TA_cutPercent As Int32 = 0
    Public i_noise_level_trigger As Int32 = 2

#End Region

#Region "Summarizations"
    Public b_DoDetectSummary As Boolean = True

    ''' <summary>
    ''' Members take the implicit values 0 to 4 in declaration order, so adding a member in the
    ''' middle changes the code of every member after it.
    ''' </summary>
    Public Enum en_Analysisype
        obf_Zero
        obf_Random
        obf_Autoadjust
        obf_SlightReWrite
        obf_Summary
    End Enum

    Public b_vsm_DoCompleteAnalysis As Boolean = False
    ''' <summary>
    ''' Although the prefix says i_, this field is a Double, so fractional thresholds such as the
    ''' default 0.5 are kept and not rounded to an integer.
    ''' </summary>
    Public i_vsm_MinSimScore As Double = 0.5
    Public b_vsm_DoRefine As Boolean = False
    Public i_vsm_MinSentenceLengthChars As Int32 = 2
    Public i_vsm_MinWords As Int32 = 2
    Public b_vsm_DoMergeWithFResults As Boolean = True

    Public b_ner_DoCompleteAnalysis As Boolean = False
    ''' <summary>
    ''' Field initializers run in declaration order, so this copies the value
    ''' b_ner_DoCompleteAnalysis holds at construction, which is False by default. Changing
    ''' b_ner_DoCompleteAnalysis afterwards does not update this field, so both must be set if they
    ''' are meant to match.
    ''' </summary>
    Public b_ner_Generate_FPs As Boolean = b_ner_DoCompleteAnalysis
    Public s_ner_cache_fp As String = "X:\PAN_lab\NER_Cache"

#Region "Stop words n-Grammization"
    Public b_swng_GenerateFPs As Boolean = True
    Public i_swng_NGramms_Min_length As Int32 = 4
    Public i_swng_NGrammsMaxLength As Int32 = 25
    Public i_swng_NGrammsStep As Int32 = 1

#End Region


#End Region

    Public Enum p_ClusteringMetricsType
        ''' <summary>
        ''' The explicit values 0 and 1 keep each member's numeric code fixed even if members are
        ''' reordered.
        ''' </summary>
        EuclidianDistance = 0
        Ellipse = 1
    End Enum
#Region "Serializations parameters"
    Public i_SP_DrawSize As Int32 = 4
    Public i_MaxKewordsToUse As Int32 = 10
#End Region

    Public i_SI_MatrixCellSize As Int32 = 0 '0 - means auto adjust

    ''' <summary>
    ''' obf_Zero is the first en_Analysisype member, value 0, which is also what this field would
    ''' hold with no initializer.
    ''' </summary>
    Public pen_AnalysisType As en_Analysisype = en_Analysisype.obf_Zero

End Class
