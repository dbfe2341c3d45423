#pragma warning disable 1591

namespace TelnoTec
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security;
    
    
    /// <summary>
    /// PieClusterLabelLocation Type
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0028
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssPieClusterLblLctnAboveLeft = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssPieClusterLblLctnAboveRight = (spssPieClusterLblLctnAboveLeft + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssPieClusterLblLctnBelowLeft = (spssPieClusterLblLctnAboveRight + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssPieClusterLblLctnBelowRight = (spssPieClusterLblLctnBelowLeft + 1),
    }
    
    /// <summary>
    /// ErrorBarShape Type
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0029
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarShpPlainCaps = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarShpFancyCaps = (spssErrBarShpPlainCaps + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarShpNoCaps = (spssErrBarShpFancyCaps + 1),
    }
    
    /// <summary>
    /// ErrorBarDirection Type
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0030
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarDirctnBoth = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarDirctnPositive = (spssErrBarDirctnBoth + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarDirctnNegative = (spssErrBarDirctnPositive + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarDirctnSignDependent = (spssErrBarDirctnNegative + 1),
    }
    
    /// <summary>
    /// ErrorBarRepresentation Type
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0031
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarRepresentationCI = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarRepresentationSD = (spssErrBarRepresentationCI + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarRepresentationSE = (spssErrBarRepresentationSD + 1),
    }
    
    /// <summary>
    /// ErrorBarCaptionLocation Type
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0032
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarCntLblLctnLowerRight = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarCntLblLctnLowerMiddle = (spssErrBarCntLblLctnLowerRight + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarCntLblLctnLowerLeft = (spssErrBarCntLblLctnLowerMiddle + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarCntLblLctnUpperRight = (spssErrBarCntLblLctnLowerLeft + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarCntLblLctnUpperMiddle = (spssErrBarCntLblLctnUpperRight + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssErrBarCntLblLctnUpperLeft = (spssErrBarCntLblLctnUpperMiddle + 1),
    }
    
    /// <summary>
    /// Smoother Kernel Type
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0033
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmootherKernelTypeNormal = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmootherKernelTypeEpanechnikov = (spssSmootherKernelTypeNormal + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmootherKernelTypeUniform = (spssSmootherKernelTypeEpanechnikov + 1),
    }
    
    /// <summary>
    /// SmmrFunction
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0034
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctMaxVal = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctMinVal = (spssSmmrFunctMaxVal + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctFirstVal = (spssSmmrFunctMinVal + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctLastVal = (spssSmmrFunctFirstVal + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctSums = (spssSmmrFunctLastVal + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctNofMissingCases = (spssSmmrFunctSums + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctSumofSquares = (spssSmmrFunctNofMissingCases + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctSumofAbsoluteVal = (spssSmmrFunctSumofSquares + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctMeans = (spssSmmrFunctSumofAbsoluteVal + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctMedians = (spssSmmrFunctMeans + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctModes = (spssSmmrFunctMedians + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctVariances = (spssSmmrFunctModes + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctStandardDeviations = (spssSmmrFunctVariances + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctSEofMeans = (spssSmmrFunctStandardDeviations + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctKurtosis = (spssSmmrFunctSEofMeans + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctSEofKurtosis = (spssSmmrFunctKurtosis + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctSkewness = (spssSmmrFunctSEofKurtosis + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctSEofSkewness = (spssSmmrFunctSkewness + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctCumSums = (spssSmmrFunctSEofSkewness + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctNofCasesLT = (spssSmmrFunctCumSums + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctPofCasesLT = (spssSmmrFunctNofCasesLT + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctNofCasesLE = (spssSmmrFunctPofCasesLT + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctPofCasesLE = (spssSmmrFunctNofCasesLE + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctNofCasesEQ = (spssSmmrFunctPofCasesLE + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctPofCasesEQ = (spssSmmrFunctNofCasesEQ + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctNofCasesGT = (spssSmmrFunctPofCasesEQ + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctPofCasesGT = (spssSmmrFunctNofCasesGT + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctNofCasesGE = (spssSmmrFunctPofCasesGT + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctPofCasesGE = (spssSmmrFunctNofCasesGE + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctNofCasesBetween = (spssSmmrFunctPofCasesGE + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctPofCasesBetween = (spssSmmrFunctNofCasesBetween + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctPercentiles = (spssSmmrFunctPofCasesBetween + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctPctiles = (spssSmmrFunctPercentiles + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctConfMean = (spssSmmrFunctPctiles + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctCount = (spssSmmrFunctConfMean + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssSmmrFunctUnknown = (spssSmmrFunctCount + 1),
    }
    
    /// <summary>
    /// enumNativeFillType
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0035
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssFillTypePattern = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssFillTypeHorizontalGradient = (spssFillTypePattern + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssFillTypeVerticalGradient = (spssFillTypeHorizontalGradient + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssFillTypeTexture = (spssFillTypeVerticalGradient + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssFillTypeAsIs = (spssFillTypeTexture + 1),
    }
    
    /// <summary>
    /// enumNativeGradientType
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0036
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssGradientHorz = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssGradientVert = (spssGradientHorz + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssGradientHorzCycle = (spssGradientVert + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssGradientVertCycle = (spssGradientHorzCycle + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssGradientHorzReversed = (spssGradientVertCycle + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssGradientVertReversed = (spssGradientHorzReversed + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssGradientHorzCycleReversed = (spssGradientVertReversed + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssGradientVertCycleReversed = (spssGradientHorzCycleReversed + 1),
    }
    
    /// <summary>
    /// TextAlign
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0037
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTAlignLeft = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTAlignTop = (spssTAlignLeft + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTAlignCenter = (spssTAlignTop + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTAlignRight = (spssTAlignCenter + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTAlignBottom = (spssTAlignRight + 1),
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTAlignUnspecified = (spssTAlignBottom + 1),
    }
    
    /// <summary>
    /// FonT FaCing
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0038
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        SpssIGraphTextFacingFront = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        SpssIGraphTextOnPlane = 1,
    }
    
    /// <summary>
    /// barNativeShapeType
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0039
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        bshp3DRectangular = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        bshp3DRound = 1,
        
        /// <summary>
        /// Type: int
        /// </summary>
        bshpTextOnPlane = 2,
    }
    
    /// <summary>
    /// TextJustify
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0040
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextJustifyLeft = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextJustifyCenter = 1,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextJustifyRight = 2,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextJustifyUnspecified = 3,
    }
    
    /// <summary>
    /// TextOrient
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0041
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextOrientHorizontal = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextOrientRotate90 = 1,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextOrientRotate180 = 2,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextOrientRotate270 = 3,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextOrientDiagonal = 4,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssTextOrientUnspecified = 5,
    }
    
    /// <summary>
    /// SPSS I/O formats
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0042
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtA = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtAHEX = 1,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtCOMMA = 2,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtDOLLAR = 3,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtF = 4,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtIB = 5,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtIBHEX = 6,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtP = 7,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtPIB = 8,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtPK = 9,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtRB = 10,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtRBHEX = 11,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtZ = 12,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtN = 13,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtE = 14,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtDATE = 15,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtTIME = 16,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtDATETIME = 17,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtADATE = 18,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtJDATE = 19,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtDTIME = 20,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtWKDAY = 21,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtMONTH = 22,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtMOYR = 23,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtQYR = 24,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtWKYR = 25,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtPERCENT = 26,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtDOT = 27,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtCCA = 28,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtCCB = 29,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtCCC = 30,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtCCD = 31,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtCCE = 32,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtEDATE = 33,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtSDATE = 34,
        
        /// <summary>
        /// Type: int
        /// </summary>
        iofmtG = 35,
    }
    
    /// <summary>
    /// SpikeType
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0043
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spSpikeAxesIntersect = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spSpikeOrigin = 1,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spSpikeFloor = 2,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spSpikeCentroidTotal = 3,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spSpikeCentroidMainEffect = 4,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spSpikeAxisX1 = 5,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spSpikeAxisX2 = 6,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spSpikeAxisY = 7,
    }
    
    /// <summary>
    /// LineStyle
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0044
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle1 = 65535,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle2 = 43690,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle3 = 34952,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle4 = 52428,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle5 = 61166,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle6 = 61680,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle7 = 64764,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle8 = 61422,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle9 = 29298,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle10 = 63222,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle11 = 64250,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle12 = 62110,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle13 = 42405,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spLineStyle14 = 64374,
    }
    
    /// <summary>
    /// Category Order Type
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0045
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        cotAsDefined = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        cotByName = 1,
        
        /// <summary>
        /// Type: int
        /// </summary>
        cotByCounts = 2,
        
        /// <summary>
        /// Type: int
        /// </summary>
        cotByOccurrence = 3,
        
        /// <summary>
        /// Type: int
        /// </summary>
        cotBySummaryFunction = 4,
        
        /// <summary>
        /// Type: int
        /// </summary>
        cotUseCustomOrder = 5,
        
        /// <summary>
        /// Type: int
        /// </summary>
        cotUnknown = 6,
    }
    
    /// <summary>
    /// GraphConnectorStyle
    /// </summary>
    public enum __MIDL___MIDL_itf_spssgctl_0000_0046
    {
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssConnectorStyleUnknown = 0,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssConnectorStyleLine = 1,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssConnectorStyleArrow = 2,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssConnectorStyleFilledArrow = 3,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssConnectorStyleCircle = 4,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssConnectorStyleDiamond = 5,
        
        /// <summary>
        /// Type: int
        /// </summary>
        spssConnectorStyleNoConnector = 6,
    }
    
    /// <summary>
    /// _tagSpssIGraphCoordSys
    /// </summary>
    public enum _tagSpssIGraphCoordSys
    {
        
        /// <summary>
        /// 2d coordinate system
        /// </summary>
        SpssIGraphCoordSys2d = 0,
        
        /// <summary>
        /// 3d pseudo / effect is in use
        /// </summary>
        SpssIGraphCoordSys3dEffect = 1,
        
        /// <summary>
        /// true 3d
        /// </summary>
        SpssIGraphCoordSys3d = 2,
    }
    
    /// <summary>
    /// _tagSpssIGraphEvent
    /// </summary>
    public enum _tagSpssIGraphEvent
    {
        
        /// <summary>
        /// initialization done, command has succeded
        /// </summary>
        SpssIGraphEventInitializationDone = 101,
        
        /// <summary>
        /// data has detached, allowing serialization SPSS avd file to be updated
        /// </summary>
        SpssIGraphEventDataHasDetached = 102,
        
        /// <summary>
        /// apssgraph3 new size event
        /// </summary>
        SpssIGraphEventNewSize = 103,
    }
    
    /// <summary>
    /// _tagSpssIGraphSerializationEvent
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    public enum _tagSpssIGraphSerializationEvent
    {
        
        /// <summary>
        /// open
        /// </summary>
        SpssIGraphSerializationOpen = 1,
        
        /// <summary>
        /// close
        /// </summary>
        SpssIGraphSerializationClose = 2,
        
        /// <summary>
        /// no event, typically used here as no mode
        /// </summary>
        SpssIGraphSerializationNone = 3,
    }
    
    /// <summary>
    /// _tagSpssIGraphSerializationMode
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    public enum _tagSpssIGraphSerializationMode
    {
        
        /// <summary>
        /// spss avd sparse format
        /// </summary>
        SpssIGraphSerializationSparse = 1,
        
        /// <summary>
        /// avd in line, fuller more printable format
        /// </summary>
        SpssIGraphSerializationInLine = 2,
        
        /// <summary>
        /// separate from spss sav file, providing should
        /// </summary>
        SpssIGraphSerializationLeaf = 3,
    }
    
    /// <summary>
    /// Whisker Cap Style
    /// Definition of the whisker cap styles
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("70779000-F6F6-11D1-9C09-0060975001E5")]
    public enum spssWhiskerCapStyle
    {
        
        /// <summary>
        /// Style "T"
        /// </summary>
        spssWhiskerStyleT = 0,
        
        /// <summary>
        /// Style "Serif-T"
        /// </summary>
        spssWhiskerStyleSerifT = 1,
        
        /// <summary>
        /// Style "I"
        /// </summary>
        spssWhiskerStyleI = 2,
    }
}
