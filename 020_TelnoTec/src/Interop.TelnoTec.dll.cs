/*
 * Declares the managed view of a COM graph control's event interface and the numbered constants
 * its type library exposes, so .NET code can receive the control's notifications and pass option
 * values by name. Events travel from the COM control into the three methods of _DSPSSGCtlEvents,
 * each bound by a DispId that SpssIGraphEvent repeats as a plain number, and the three delegates
 * give managed handlers the same parameter lists. The Guid-tagged enums carry type-library
 * identities, while most __MIDL___MIDL_itf_spssgctl_0000_NNNN enums repeat the same names and
 * values without one. Nothing here holds state or requires a call order; every member is a
 * declaration.
 */
namespace TelnoTec
{
        
        using System;
        using System.Runtime.CompilerServices;
        using System.Runtime.InteropServices;
        
        /// <summary>
        /// ComImport marks the interface as implemented outside .NET and identified by its Guid,
        /// and InterfaceIsIDispatch routes calls through IDispatch by DispId instead of a vtable,
        /// so each DispId and the Guid must stay exactly as written or the link to the control's
        /// events is lost.
        /// </summary>
        [ComImport()]
        [Guid("45BDC066-C39C-11CF-BF2B-0020AFF9DF1B")]
        [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
        [TypeLibType(TypeLibTypeFlags.FDispatchable)]
        public interface _DSPSSGCtlEvents
        {
            
            /// <summary>
            /// DispId 101 is the same number as SpssIGraphEventInitializationDone, and bSuccess is
            /// the only value delivered; the MethodImpl flags leave the body to the runtime's COM
            /// call handling, and FHidden only hides the member from type browsers, not from C#
            /// code.
            /// </summary>
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [DispId(101)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            void InitializationDone(bool bSuccess);
            
            /// <summary>
            /// DispId 102 matches SpssIGraphEventDataHasDetached; no arguments are passed, and
            /// listing DispId after TypeLibFunc here, unlike the member above, changes nothing,
            /// because attribute order carries no meaning in C#.
            /// </summary>
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [DispId(102)]
            void DataHasDetached();
            
            /// <summary>
            /// DispId 103 matches SpssIGraphEventNewSize; Width and Height are 32-bit ints received
            /// by position, so an event sent with 640 and 480 arrives as Width 640 and Height 480,
            /// and swapping the two parameter names here would swap them for every handler.
            /// </summary>
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [DispId(103)]
            void NewSize(int Width, int Height);
        }
        
        /// <summary>
        /// Coordinate-system choice numbered 0 to 2; as with every enum here, the Guid names the
        /// type in the type library while the integer values are what reach the control, so
        /// renumbering a member changes what the control receives even if its name stays.
        /// </summary>
        [Guid("A6916AA0-31E1-11D1-8635-0020AFEE30BA")]
        public enum SpssIGraphCoordSys
        {
            
            SpssIGraphCoordSys2d = 0,
            
            SpssIGraphCoordSys3dEffect = 1,
            
            SpssIGraphCoordSys3d = 2,
        }
        
        /// <summary>
        /// Two values, 0 and 1; __MIDL___MIDL_itf_spssgctl_0000_0002 repeats both names and values,
        /// so a cast between the two types keeps the meaning, for example spssVertical stays 1.
        /// </summary>
        [Guid("C58DEA30-C296-11D1-9444-00A0C973F2D0")]
        public enum SpssOrientation
        {
            
            spssHorizontal = 0,
            
            spssVertical = 1,
        }
        
        /// <summary>
        /// Legend kinds 0 to 2, repeated in __MIDL___MIDL_itf_spssgctl_0000_0004;
        /// default(SpssIGraphLegendType) is 0, which is SpssIGraphLegendColor, so an unassigned
        /// field of this type reads as the color kind.
        /// </summary>
        [Guid("F2CEF272-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphLegendType
        {
            
            SpssIGraphLegendColor = 0,
            
            SpssIGraphLegendStyle = 1,
            
            SpssIGraphLegendSize = 2,
        }
        
        /// <summary>
        /// Thirteen slots numbered 0 through 12 with no gaps and SpssIGraphSlotUnknown last;
        /// casting any int from 0 to 12 yields a named member, while 13 gives an unnamed value that
        /// Enum.IsDefined rejects. The same set is repeated in
        /// __MIDL___MIDL_itf_spssgctl_0000_0005.
        /// </summary>
        [Guid("F2CEF273-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphSlot
        {
            
            SpssIGraphX1 = 0,
            
            SpssIGraphY = 1,
            
            SpssIGraphX2 = 2,
            
            SpssIGraphColor = 3,
            
            SpssIGraphStyle = 4,
            
            SpssIGraphSize = 5,
            
            SpssIGraphCluster = 6,
            
            SpssIGraphPanel = 7,
            
            SpssIGraphLabelCases = 8,
            
            SpssIGraphWeight = 9,
            
            SpssIGraphFilter = 10,
            
            SpssIGraphSliceSummary = 11,
            
            /// <summary>
            /// Being the highest value, this member bounds the valid range; adding a slot after it
            /// would move the upper limit that range checks use.
            /// </summary>
            SpssIGraphSlotUnknown = 12,
        }
        
        /// <summary>
        /// Two orderings, 0 and 1, with the down-then-across order as the default value;
        /// __MIDL___MIDL_itf_spssgctl_0000_0009 carries the same pair.
        /// </summary>
        [Guid("F2CEF27A-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssItemArrangement
        {
            
            spssItemsDownThenAcross = 0,
            
            spssItemsAcrossThenDown = 1,
        }
        
        /// <summary>
        /// Three choices, 0 to 2, with SpssIGraphPanelTitleVariableNone at the top instead of at 0,
        /// so a default-initialized value is the Labels choice, not None; _0010 repeats this.
        /// </summary>
        [Guid("F2CEF27C-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphPanelTitleVariable
        {
            
            SpssIGraphPanelTitleVariableLabels = 0,
            
            SpssIGraphPanelTitleVariableName = 1,
            
            SpssIGraphPanelTitleVariableNone = 2,
        }
        
        /// <summary>
        /// Two choices, Labels at 0 and Actual at 1, so default(SpssIGraphPanelTitleValue) picks
        /// Labels; _0011 is the twin.
        /// </summary>
        [Guid("F2CEF27D-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphPanelTitleValue
        {
            
            SpssIGraphPanelTitleValueLabels = 0,
            
            SpssIGraphPanelTitleValueActual = 1,
        }
        
        /// <summary>
        /// Five tick formats, 0 to 4, with SpssIGraphTickFormatNone last rather than first, so
        /// default(SpssIGraphTickFormat) is Floating, not None; this enum and the three tick enums
        /// after it each have a twin among _0012 to _0015.
        /// </summary>
        [Guid("F2CEF27E-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphTickFormat
        {
            
            SpssIGraphTickFormatFloating = 0,
            
            SpssIGraphTickFormatJustified = 1,
            
            SpssIGraphTickFormatAtDataValues = 2,
            
            SpssIGraphTickFormatEnds = 3,
            
            SpssIGraphTickFormatNone = 4,
        }
        
        /// <summary>
        /// Sizes rise with the value, Small 0, Medium 1, Large 2, so comparing two values orders
        /// them by size.
        /// </summary>
        [Guid("F2CEF27F-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphTickSize
        {
            
            SpssIGraphTickSizeSmall = 0,
            
            SpssIGraphTickSizeMedium = 1,
            
            SpssIGraphTickSizeLarge = 2,
        }
        
        /// <summary>
        /// Three placements, 0 to 2, with Inside as the default value.
        /// </summary>
        [Guid("F2CEF280-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphTickLocation
        {
            
            SpssIGraphTickLocationInside = 0,
            
            SpssIGraphTickLocationOutside = 1,
            
            SpssIGraphTickLocationThrough = 2,
        }
        
        /// <summary>
        /// Four tick shapes, 0 to 3, with Line at 0 as the default.
        /// </summary>
        [Guid("F2CEF281-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphTickShape
        {
            
            SpssIGraphTickShapeLine = 0,
            
            SpssIGraphTickShapeTriangle = 1,
            
            SpssIGraphTickShapeRectangle = 2,
            
            SpssIGraphTickShapeDot = 3,
        }
        
        /// <summary>
        /// Nine members, 0 to 8, ending with spssLgndTtlLocationUnspecified; value 5 is spelled
        /// spssLgndTitleLocationRightRotate90, so a lookup or search using the spssLgndTtl prefix
        /// shared by the other eight will not find it.
        /// </summary>
        [Guid("F2CEF282-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssLegendTitleLocation
        {
            
            spssLgndTtlLocationTop = 0,
            
            spssLgndTtlLocationBottom = 1,
            
            spssLgndTtlLocationLeft = 2,
            
            spssLgndTtlLocationRight = 3,
            
            spssLgndTtlLocationLeftRotate90 = 4,
            
            spssLgndTitleLocationRightRotate90 = 5,
            
            spssLgndTtlLocationLeftRotate270 = 6,
            
            spssLgndTtlLocationRightRotate270 = 7,
            
            spssLgndTtlLocationUnspecified = 8,
        }
        
        /// <summary>
        /// Twelve swatch kinds, 0 to 11, with spssSwatchAutomatic at 0 as the default; TallBox,
        /// TallOval, TallDiamond at 6 to 8 and WideBox, WideOval, WideDiamond at 9 to 11 follow the
        /// same order, so each wide form is its tall form plus 3, for example 7 to 10. _0017 is the
        /// twin.
        /// </summary>
        [Guid("F2CEF283-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssSwatchType
        {
            
            spssSwatchAutomatic = 0,
            
            spssSwatchSymbol = 1,
            
            spssSwatchLine = 2,
            
            spssSwatchBox = 3,
            
            spssSwatchCircle = 4,
            
            spssSwatchDiamond = 5,
            
            spssSwatchTallBox = 6,
            
            spssSwatchTallOval = 7,
            
            spssSwatchTallDiamond = 8,
            
            spssSwatchWideBox = 9,
            
            spssSwatchWideOval = 10,
            
            spssSwatchWideDiamond = 11,
        }
        
        /// <summary>
        /// Fourteen members: twelve numbered locations, spssPntLblLocation0 to
        /// spssPntLblLocation11, whose value equals the number in their name, then Centered at 12
        /// and Auto at 13, so a loop over 0 to 11 covers only the numbered ones.
        /// </summary>
        [Guid("F2CEF284-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssPointLabelLocation
        {
            
            spssPntLblLocation0 = 0,
            
            spssPntLblLocation1 = 1,
            
            spssPntLblLocation2 = 2,
            
            spssPntLblLocation3 = 3,
            
            spssPntLblLocation4 = 4,
            
            spssPntLblLocation5 = 5,
            
            spssPntLblLocation6 = 6,
            
            spssPntLblLocation7 = 7,
            
            spssPntLblLocation8 = 8,
            
            spssPntLblLocation9 = 9,
            
            spssPntLblLocation10 = 10,
            
            spssPntLblLocation11 = 11,
            
            spssPntLblLocationCentered = 12,
            
            /// <summary>
            /// The highest value; _0018 repeats the whole set with the same numbers.
            /// </summary>
            spssPntLblLocationAuto = 13,
        }
        
        /// <summary>
        /// Three 2D bar outlines, 0 to 2, with Rectangle as the default; _0019 is the twin.
        /// </summary>
        [Guid("F2CEF285-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphBarShape
        {
            
            SpssIGraphBarShapeRectangle = 0,
            
            SpssIGraphBarShapeTriangle = 1,
            
            SpssIGraphBarShapeObelisk = 2,
        }
        
        /// <summary>
        /// Two 3D bar shapes, Rectangle 0 and Circle 1, the same numbering that SpssShape2DConst
        /// uses for its rectangle and circle.
        /// </summary>
        [Guid("F2CEF286-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphBar3DShape
        {
            
            SpssIGraphBar3DShapeRectangle = 0,
            
            SpssIGraphBar3DShapeCircle = 1,
        }
        
        /// <summary>
        /// FHidden hides this enum from type browsers but it stays public to C#; its two values are
        /// repeated, with the same hidden flag, by _0021.
        /// </summary>
        [Guid("70778FFF-F6F6-11D1-9C09-0060975001E5")]
        [TypeLibType(TypeLibTypeFlags.FHidden)]
        public enum SpssShape2DConst
        {
            
            bshp2DRectr = 0,
            
            bshp2DCirc = 1,
        }
        
        /// <summary>
        /// Four directions, 0 to 3, with Both at 0 as the default.
        /// </summary>
        [Guid("F2CEF28F-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssErrorBarDirection
        {
            
            spssErrBarDirctnBoth = 0,
            
            spssErrBarDirctnPositive = 1,
            
            spssErrBarDirctnNegative = 2,
            
            spssErrBarDirctnSignDependent = 3,
        }
        
        /// <summary>
        /// Three cap styles, 0 to 2; NoCaps is the highest value, not the default.
        /// </summary>
        [Guid("F2CEF28E-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssErrorBarShape
        {
            
            spssErrBarShpPlainCaps = 0,
            
            spssErrBarShpFancyCaps = 1,
            
            spssErrBarShpNoCaps = 2,
        }
        
        /// <summary>
        /// Three whisker styles, 0 to 2, repeated in _0022.
        /// </summary>
        [Guid("70779003-F6F6-11D1-9C09-0060975001E5")]
        public enum SpssWhiskerStyle
        {
            
            spssWhiskerStyleT = 0,
            
            spssWhiskerStyleSerifT = 1,
            
            spssWhiskerStyleI = 2,
        }
        
        /// <summary>
        /// Value 0 is spssBarLblLctnIndeterminate, so a default-initialized value means the
        /// indeterminate location rather than any placed one; _0023 is the twin.
        /// </summary>
        [Guid("F2CEF287-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssBarLabelLocation
        {
            
            spssBarLblLctnIndeterminate = 0,
            
            spssBarLblLctnInsideBase = 1,
            
            spssBarLblLctnOutsideEnd = 2,
            
            spssBarLblLctnInsideEnd = 3,
        }
        
        /// <summary>
        /// Eleven members, 0 to 10; step kinds take 1 to 3 and jump kinds 4 to 6, both in Left,
        /// Center, Right order, so each jump is its step plus 3, for example CenterStep 2 to
        /// CenterJump 5. Values 9 and 10 leave Line out of their names, so name lookups need the
        /// exact spellings.
        /// </summary>
        [Guid("F2CEF288-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssLineInterpolation
        {
            
            spssLineInterpolationStraight = 0,
            
            spssLineInterpolationLeftStep = 1,
            
            spssLineInterpolationCenterStep = 2,
            
            spssLineInterpolationRightStep = 3,
            
            spssLineInterpolationLeftJump = 4,
            
            spssLineInterpolationCenterJump = 5,
            
            spssLineInterpolationRightJump = 6,
            
            spssLineInterpolationSpline = 7,
            
            spssLineInterpolation3rdOrderLaGrange = 8,
            
            spssInterpolation5thOrderLaGrange = 9,
            
            spssInterpolationUnspecified = 10,
        }
        
        /// <summary>
        /// Eight positions, 0 to 7, then Unspecified at 8; 0 here is a concrete position,
        /// AboveLeft, so a default value is not the unspecified one.
        /// </summary>
        [Guid("F2CEF289-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssLineLabelLocation
        {
            
            spssLineLabelLocationAboveLeft = 0,
            
            spssLineLabelLocationAbove = 1,
            
            spssLineLabelLocationAboveRight = 2,
            
            spssLineLabelLocationLeft = 3,
            
            spssLineLabelLocationRight = 4,
            
            spssLineLabelLocationBelowLeft = 5,
            
            spssLineLabelLocationBelow = 6,
            
            spssLineLabelLocationBelowRight = 7,
            
            spssLineLabelLocationUnspecified = 8,
        }
        
        /// <summary>
        /// Two directions, Clockwise 0 and CounterClockwise 1; _0026 repeats them.
        /// </summary>
        [Guid("F2CEF28A-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssPieSliceDirection
        {
            
            spssPieSliceDirectClockwise = 0,
            
            spssPieSliceDirectCounterClockwise = 1,
        }
        
        /// <summary>
        /// The only Guid-tagged enum here with a negative member: spssAllIndeterminate is -1, so
        /// default(SpssPieSliceLabelLocation) is spssAllInside (0), not the indeterminate value,
        /// and code that needs the indeterminate state must assign -1 explicitly. _0027 repeats
        /// this, -1 included.
        /// </summary>
        [Guid("F2CEF28C-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssPieSliceLabelLocation
        {
            
            spssAllIndeterminate = -1,
            
            spssAllInside = 0,
            
            spssAllOutside = 1,
            
            spssTextInsideNumbersOutside = 2,
            
            spssNumbersInsideTextOutside = 3,
            
            spssAllOutsideJustified = 4,
        }
        
        /// <summary>
        /// Four corners, with the two above positions at 0 and 1 and the two below positions at 2
        /// and 3, so a value of 2 or more is below.
        /// </summary>
        [Guid("F2CEF28D-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssPieClusterLabelLocation
        {
            
            spssPieClusterLblLctnAboveLeft = 0,
            
            spssPieClusterLblLctnAboveRight = 1,
            
            spssPieClusterLblLctnBelowLeft = 2,
            
            spssPieClusterLblLctnBelowRight = 3,
        }
        
        /// <summary>
        /// Three kernel kinds, 0 to 2, with Normal as the default.
        /// </summary>
        [Guid("F2CEF292-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssSmootherKernelType
        {
            
            spssSmootherKernelTypeNormal = 0,
            
            spssSmootherKernelTypeEpanechnikov = 1,
            
            spssSmootherKernelTypeUniform = 2,
        }
        
        /// <summary>
        /// Eight spike anchors, 0 to 7, using the sp prefix instead of spss; 5 to 7 name the axes
        /// in X1, X2, Y order while SpssIGraphSlot numbers them X1 0, Y 1, X2 2, so adding 5 to a
        /// slot value gives the wrong axis, for example SpssIGraphY (1) becomes spSpikeAxisX2 (6).
        /// </summary>
        [Guid("7077900C-F6F6-11D1-9C09-0060975001E5")]
        public enum SpssSpikeTypes
        {
            
            spSpikeAxesIntersect = 0,
            
            spSpikeOrigin = 1,
            
            spSpikeFloor = 2,
            
            spSpikeCentroidTotal = 3,
            
            spSpikeCentroidMainEffect = 4,
            
            spSpikeAxisX1 = 5,
            
            spSpikeAxisX2 = 6,
            
            spSpikeAxisY = 7,
        }
        
        /// <summary>
        /// Three representations, 0 to 2, with CI as the default.
        /// </summary>
        [Guid("F2CEF290-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssErrorBarRepresentation
        {
            
            spssErrBarRepresentationCI = 0,
            
            spssErrBarRepresentationSD = 1,
            
            spssErrBarRepresentationSE = 2,
        }
        
        /// <summary>
        /// Six positions: the lower row is 0 to 2 and the upper row is 3 to 5, each running Right,
        /// Middle, Left, so each upper form is its lower form plus 3, for example LowerLeft 2 to
        /// UpperLeft 5.
        /// </summary>
        [Guid("F2CEF291-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssErrorBarCountLabelLocation
        {
            
            spssErrBarCntLblLctnLowerRight = 0,
            
            spssErrBarCntLblLctnLowerMiddle = 1,
            
            spssErrBarCntLblLctnLowerLeft = 2,
            
            spssErrBarCntLblLctnUpperRight = 3,
            
            spssErrBarCntLblLctnUpperMiddle = 4,
            
            spssErrBarCntLblLctnUpperLeft = 5,
        }
        
        /// <summary>
        /// Thirty-six functions numbered 0 to 35 without gaps, with spssSmmrFunctUnknown last. From
        /// 19 to 30 they come in pairs, Nof at the odd value and Pof at the next even one, for LT,
        /// LE, EQ, GT, GE and Between, so PofCasesGE (28) is NofCasesGE (27) plus 1.
        /// </summary>
        [Guid("F2CEF293-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssSummaryFunction
        {
            
            spssSmmrFunctMaxVal = 0,
            
            spssSmmrFunctMinVal = 1,
            
            spssSmmrFunctFirstVal = 2,
            
            spssSmmrFunctLastVal = 3,
            
            spssSmmrFunctSums = 4,
            
            spssSmmrFunctNofMissingCases = 5,
            
            spssSmmrFunctSumofSquares = 6,
            
            spssSmmrFunctSumofAbsoluteVal = 7,
            
            spssSmmrFunctMeans = 8,
            
            spssSmmrFunctMedians = 9,
            
            spssSmmrFunctModes = 10,
            
            spssSmmrFunctVariances = 11,
            
            spssSmmrFunctStandardDeviations = 12,
            
            spssSmmrFunctSEofMeans = 13,
            
            spssSmmrFunctKurtosis = 14,
            
            spssSmmrFunctSEofKurtosis = 15,
            
            spssSmmrFunctSkewness = 16,
            
            spssSmmrFunctSEofSkewness = 17,
            
            spssSmmrFunctCumSums = 18,
            
            spssSmmrFunctNofCasesLT = 19,
            
            spssSmmrFunctPofCasesLT = 20,
            
            spssSmmrFunctNofCasesLE = 21,
            
            spssSmmrFunctPofCasesLE = 22,
            
            spssSmmrFunctNofCasesEQ = 23,
            
            spssSmmrFunctPofCasesEQ = 24,
            
            spssSmmrFunctNofCasesGT = 25,
            
            spssSmmrFunctPofCasesGT = 26,
            
            spssSmmrFunctNofCasesGE = 27,
            
            spssSmmrFunctPofCasesGE = 28,
            
            spssSmmrFunctNofCasesBetween = 29,
            
            spssSmmrFunctPofCasesBetween = 30,
            
            spssSmmrFunctPercentiles = 31,
            
            spssSmmrFunctPctiles = 32,
            
            spssSmmrFunctConfMean = 33,
            
            spssSmmrFunctCount = 34,
            
            /// <summary>
            /// As the top value, this member bounds the range; any int above 35 cast to this type
            /// is an unnamed value.
            /// </summary>
            spssSmmrFunctUnknown = 35,
        }
        
        /// <summary>
        /// Thirty-six format codes, 0 to 35, in one unbroken run ending at iofmtG, with no twin in
        /// this file; casting an out-of-range int such as 36 gives an unnamed value, not an
        /// exception.
        /// </summary>
        [Guid("70779002-F6F6-11D1-9C09-0060975001E5")]
        public enum SpssIOFormatTypes
        {
            
            iofmtA = 0,
            
            iofmtAHEX = 1,
            
            iofmtCOMMA = 2,
            
            iofmtDOLLAR = 3,
            
            iofmtF = 4,
            
            iofmtIB = 5,
            
            iofmtIBHEX = 6,
            
            iofmtP = 7,
            
            iofmtPIB = 8,
            
            iofmtPK = 9,
            
            iofmtRB = 10,
            
            iofmtRBHEX = 11,
            
            iofmtZ = 12,
            
            iofmtN = 13,
            
            iofmtE = 14,
            
            iofmtDATE = 15,
            
            iofmtTIME = 16,
            
            iofmtDATETIME = 17,
            
            iofmtADATE = 18,
            
            iofmtJDATE = 19,
            
            iofmtDTIME = 20,
            
            iofmtWKDAY = 21,
            
            iofmtMONTH = 22,
            
            iofmtMOYR = 23,
            
            iofmtQYR = 24,
            
            iofmtWKYR = 25,
            
            iofmtPERCENT = 26,
            
            iofmtDOT = 27,
            
            iofmtCCA = 28,
            
            iofmtCCB = 29,
            
            iofmtCCC = 30,
            
            iofmtCCD = 31,
            
            iofmtCCE = 32,
            
            iofmtEDATE = 33,
            
            iofmtSDATE = 34,
            
            iofmtG = 35,
        }
        
        /// <summary>
        /// Eight styles laid out as Reversed times 4, plus Cycle times 2, plus Vert times 1: even
        /// values are horizontal and odd values vertical, for example VertCycleReversed is 4 + 2 +
        /// 1 = 7.
        /// </summary>
        [Guid("70779004-F6F6-11D1-9C09-0060975001E5")]
        public enum SpssGradientStyle
        {
            
            spssGradientHorz = 0,
            
            spssGradientVert = 1,
            
            spssGradientHorzCycle = 2,
            
            spssGradientVertCycle = 3,
            
            spssGradientHorzReversed = 4,
            
            spssGradientVertReversed = 5,
            
            spssGradientHorzCycleReversed = 6,
            
            spssGradientVertCycleReversed = 7,
        }
        
        /// <summary>
        /// Fourteen styles whose values are neither sequential nor ordered by the number in their
        /// names, for example spLineStyle1 is 65535 and spLineStyle2 is 43690, and no member is 0,
        /// so default(SpssLineStyle) matches none of them. Take a style from a named member or
        /// Enum.GetValues, never by counting from 1 to 14.
        /// </summary>
        [Guid("70779005-F6F6-11D1-9C09-0060975001E5")]
        public enum SpssLineStyle
        {
            
            spLineStyle1 = 65535,
            
            spLineStyle2 = 43690,
            
            spLineStyle3 = 34952,
            
            spLineStyle4 = 52428,
            
            spLineStyle5 = 61166,
            
            spLineStyle6 = 61680,
            
            spLineStyle7 = 64764,
            
            spLineStyle8 = 61422,
            
            spLineStyle9 = 29298,
            
            spLineStyle10 = 63222,
            
            spLineStyle11 = 64250,
            
            spLineStyle12 = 62110,
            
            spLineStyle13 = 42405,
            
            spLineStyle14 = 64374,
        }
        
        /// <summary>
        /// Hidden, with three members starting at 1, so default(SpssIGraphSerializationEvent) is 0
        /// and names no member, which keeps an unassigned field distinct from every listed event.
        /// </summary>
        [Guid("70779007-F6F6-11D1-9C09-0060975001E5")]
        [TypeLibType(TypeLibTypeFlags.FHidden)]
        public enum SpssIGraphSerializationEvent
        {
            
            SpssIGraphSerializationOpen = 1,
            
            SpssIGraphSerializationClose = 2,
            
            SpssIGraphSerializationNone = 3,
        }
        
        /// <summary>
        /// Seven styles, with Unknown at 0 as the default value and NoConnector at 6, the highest.
        /// </summary>
        [Guid("70779008-F6F6-11D1-9C09-0060975001E5")]
        public enum SpssConnectorStyle
        {
            
            spssConnectorStyleUnknown = 0,
            
            spssConnectorStyleLine = 1,
            
            spssConnectorStyleArrow = 2,
            
            spssConnectorStyleFilledArrow = 3,
            
            spssConnectorStyleCircle = 4,
            
            spssConnectorStyleDiamond = 5,
            
            spssConnectorStyleNoConnector = 6,
        }
        
        /// <summary>
        /// Five fill kinds, 0 to 4, with Pattern as the default and AsIs last.
        /// </summary>
        [Guid("F2CEF294-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssFillType
        {
            
            spssFillTypePattern = 0,
            
            spssFillTypeHorizontalGradient = 1,
            
            spssFillTypeVerticalGradient = 2,
            
            spssFillTypeTexture = 3,
            
            spssFillTypeAsIs = 4,
        }
        
        /// <summary>
        /// Two facings, 0 and 1; the second member drops the Facing word from its name.
        /// </summary>
        [Guid("F2CEF295-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphTextFacing
        {
            
            SpssIGraphTextFacingFront = 0,
            
            SpssIGraphTextOnPlane = 1,
        }
        
        /// <summary>
        /// Horizontal and vertical placements share one sequence, Left 0, Top 1, Center 2, Right 3,
        /// Bottom 4, Unspecified 5, so a range test such as value &lt; spssTAlignRight does not
        /// separate horizontal choices from vertical ones.
        /// </summary>
        [Guid("28722120-D083-11D1-9449-00A0C973F2D0")]
        public enum SpssTextAlign
        {
            
            spssTAlignLeft = 0,
            
            spssTAlignTop = 1,
            
            spssTAlignCenter = 2,
            
            spssTAlignRight = 3,
            
            spssTAlignBottom = 4,
            
            spssTAlignUnspecified = 5,
        }
        
        /// <summary>
        /// Center is 1 here while spssTAlignCenter is 2, so SpssTextJustify and SpssTextAlign
        /// cannot be converted into each other by casting the number.
        /// </summary>
        [Guid("F2CEF297-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssTextJustify
        {
            
            spssTextJustifyLeft = 0,
            
            spssTextJustifyCenter = 1,
            
            spssTextJustifyRight = 2,
            
            spssTextJustifyUnspecified = 3,
        }
        
        /// <summary>
        /// Six orientations, 0 to 5; the three rotations take 1 to 3 in steps of 90 degrees by
        /// name, then Diagonal 4 and Unspecified 5.
        /// </summary>
        [Guid("F2CEF298-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssTextOrientation
        {
            
            spssTextOrientHorizontal = 0,
            
            spssTextOrientRotate90 = 1,
            
            spssTextOrientRotate180 = 2,
            
            spssTextOrientRotate270 = 3,
            
            spssTextOrientDiagonal = 4,
            
            spssTextOrientUnspecified = 5,
        }
        
        /// <summary>
        /// Fourteen element kinds with gaps: 4, 6 and 11 to 13 are unused, so
        /// (SpssIGraphElementType)4 compiles and runs, but Enum.IsDefined returns false and
        /// ToString prints "4". SpssIGraphUnknown at 18 is the highest value, and _0001 repeats the
        /// set.
        /// </summary>
        [Guid("5D97D410-B21C-11D1-9436-00A0C973F2D0")]
        public enum SpssIGraphElementType
        {
            
            SpssIGraphDotLine = 0,
            
            SpssIGraphBar = 1,
            
            SpssIGraphCloud = 2,
            
            SpssIGraphSmoother = 3,
            
            SpssIGraphPie = 5,
            
            SpssIGraphBoxPlot = 7,
            
            SpssIGraphAreaEl = 8,
            
            SpssIGraphRefLine = 9,
            
            SpssIGraphSpikeEl = 10,
            
            SpssIGraphHistogram = 14,
            
            SpssIGraphErrorBar = 15,
            
            SpssIGraphMean = 16,
            
            SpssIGraphRegression = 17,
            
            /// <summary>
            /// Unknown sits above every real kind, so a test such as value &lt; SpssIGraphUnknown
            /// still accepts the unused gap values.
            /// </summary>
            SpssIGraphUnknown = 18,
        }
        
        /// <summary>
        /// Hidden, with three modes starting at 1, so a zero value names no mode.
        /// </summary>
        [Guid("47B5C9C2-31FE-11D1-9604-00609793C755")]
        [TypeLibType(TypeLibTypeFlags.FHidden)]
        public enum SpssIGraphSerializationMode
        {
            
            SpssIGraphSerializationSparse = 1,
            
            SpssIGraphSerializationInLine = 2,
            
            SpssIGraphSerializationLeaf = 3,
        }
        
        /// <summary>
        /// Numbers the three events 101, 102 and 103, the same as the DispIds on
        /// InitializationDone, DataHasDetached and NewSize, so an event code can be compared
        /// directly with a DispId; changing either side alone breaks that match.
        /// </summary>
        [Guid("59C650B0-2B87-11D1-8692-0060975BE2D1")]
        public enum SpssIGraphEvent
        {
            
            SpssIGraphEventInitializationDone = 101,
            
            SpssIGraphEventDataHasDetached = 102,
            
            SpssIGraphEventNewSize = 103,
        }
        
        /// <summary>
        /// Four grid-line placements, 0 to 3, repeated in _0008.
        /// </summary>
        [Guid("F2CEF279-CA7F-11D1-9447-00A0C973F2D0")]
        public enum SpssIGraphGridLineLocation
        {
            
            SpssIGraphGridLineAtMajorTicks = 0,
            
            SpssIGraphGridLineAtMinorTicks = 1,
            
            SpssIGraphGridLineAtMajorAndMinorTicks = 2,
            
            SpssIGraphGridLineEvenlySpaced = 3,
        }
        
        /// <summary>
        /// Carries the same fourteen names and values as SpssIGraphElementType, gaps included, but
        /// has no Guid and is a separate CLR type, so passing one where the other is expected needs
        /// an explicit cast, which keeps the number, for example SpssIGraphPie stays 5. The other
        /// __MIDL___MIDL_itf_spssgctl_0000_NNNN enums with a Guid-tagged twin behave the same way.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0001
        {
            
            SpssIGraphDotLine = 0,
            
            SpssIGraphBar = 1,
            
            SpssIGraphCloud = 2,
            
            SpssIGraphSmoother = 3,
            
            SpssIGraphPie = 5,
            
            SpssIGraphBoxPlot = 7,
            
            SpssIGraphAreaEl = 8,
            
            SpssIGraphRefLine = 9,
            
            SpssIGraphSpikeEl = 10,
            
            SpssIGraphHistogram = 14,
            
            SpssIGraphErrorBar = 15,
            
            SpssIGraphMean = 16,
            
            SpssIGraphRegression = 17,
            
            /// <summary>
            /// Same top value as SpssIGraphUnknown, so both types share the same valid range.
            /// </summary>
            SpssIGraphUnknown = 18,
        }
        
        /// <summary>
        /// Twin of SpssOrientation, with the same two numbers.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0002
        {
            
            spssHorizontal = 0,
            
            spssVertical = 1,
        }
        
        /// <summary>
        /// Axis roles 0 to 2, declared only here in this file; spssAxisRange at 0 is the default
        /// value.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0003
        {
            
            spssAxisRange = 0,
            
            spssAxisDomain = 1,
            
            spssAxisDomain2 = 2,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0004
        {
            
            SpssIGraphLegendColor = 0,
            
            SpssIGraphLegendStyle = 1,
            
            SpssIGraphLegendSize = 2,
        }
        
        /// <summary>
        /// Same thirteen slots, 0 to 12, as SpssIGraphSlot.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0005
        {
            
            SpssIGraphX1 = 0,
            
            SpssIGraphY = 1,
            
            SpssIGraphX2 = 2,
            
            SpssIGraphColor = 3,
            
            SpssIGraphStyle = 4,
            
            SpssIGraphSize = 5,
            
            SpssIGraphCluster = 6,
            
            SpssIGraphPanel = 7,
            
            SpssIGraphLabelCases = 8,
            
            SpssIGraphWeight = 9,
            
            SpssIGraphFilter = 10,
            
            SpssIGraphSliceSummary = 11,
            
            SpssIGraphSlotUnknown = 12,
        }
        
        /// <summary>
        /// Seven label orientations, 0 to 6, with automatic at 0 as the default; the two staggered
        /// members are spelled Staggerred with a double r, and code must write them that way.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0006
        {
            
            spssAxisLabelOrientAutomatic = 0,
            
            spssAxisLabelHorizontal = 1,
            
            spssAxisLabelParallelToAxis = 2,
            
            spssAxisLabelStaggerredInTwoRows = 3,
            
            spssAxisLabelStaggerredInThreeRows = 4,
            
            spssAxisLabelRotated90Degrees = 5,
            
            spssAxisLabelRotated270Degrees = 6,
        }
        
        /// <summary>
        /// Five frequencies with automatic at 0; from 2 to 4 the step between labelled categories
        /// is the value minus 1, so spssAxisLabelEveryThirdCategory (4) labels one category in 3,
        /// while 1 turns labels off.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0007
        {
            
            spssAxisLabelFreqAutomatic = 0,
            
            spssAxisLabelNoLabels = 1,
            
            spssAxisLabelAllCategories = 2,
            
            spssAxisLabelEveryOtherCategory = 3,
            
            spssAxisLabelEveryThirdCategory = 4,
        }
        
        /// <summary>
        /// Twin of SpssIGraphGridLineLocation, same four values.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0008
        {
            
            SpssIGraphGridLineAtMajorTicks = 0,
            
            SpssIGraphGridLineAtMinorTicks = 1,
            
            SpssIGraphGridLineAtMajorAndMinorTicks = 2,
            
            SpssIGraphGridLineEvenlySpaced = 3,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0009
        {
            
            spssItemsDownThenAcross = 0,
            
            spssItemsAcrossThenDown = 1,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0010
        {
            
            SpssIGraphPanelTitleVariableLabels = 0,
            
            SpssIGraphPanelTitleVariableName = 1,
            
            SpssIGraphPanelTitleVariableNone = 2,
        }
        
        /// <summary>
        /// Twin of SpssIGraphPanelTitleValue; Labels stays 0 and Actual stays 1.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0011
        {
            
            SpssIGraphPanelTitleValueLabels = 0,
            
            SpssIGraphPanelTitleValueActual = 1,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0012
        {
            
            SpssIGraphTickFormatFloating = 0,
            
            SpssIGraphTickFormatJustified = 1,
            
            SpssIGraphTickFormatAtDataValues = 2,
            
            SpssIGraphTickFormatEnds = 3,
            
            SpssIGraphTickFormatNone = 4,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0013
        {
            
            SpssIGraphTickSizeSmall = 0,
            
            SpssIGraphTickSizeMedium = 1,
            
            SpssIGraphTickSizeLarge = 2,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0014
        {
            
            SpssIGraphTickLocationInside = 0,
            
            SpssIGraphTickLocationOutside = 1,
            
            SpssIGraphTickLocationThrough = 2,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0015
        {
            
            SpssIGraphTickShapeLine = 0,
            
            SpssIGraphTickShapeTriangle = 1,
            
            SpssIGraphTickShapeRectangle = 2,
            
            SpssIGraphTickShapeDot = 3,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0016
        {
            
            spssLgndTtlLocationTop = 0,
            
            spssLgndTtlLocationBottom = 1,
            
            spssLgndTtlLocationLeft = 2,
            
            spssLgndTtlLocationRight = 3,
            
            spssLgndTtlLocationLeftRotate90 = 4,
            
            spssLgndTitleLocationRightRotate90 = 5,
            
            spssLgndTtlLocationLeftRotate270 = 6,
            
            spssLgndTtlLocationRightRotate270 = 7,
            
            spssLgndTtlLocationUnspecified = 8,
        }
        
        /// <summary>
        /// Twin of SpssSwatchType, with the same tall and wide ranges.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0017
        {
            
            spssSwatchAutomatic = 0,
            
            spssSwatchSymbol = 1,
            
            spssSwatchLine = 2,
            
            spssSwatchBox = 3,
            
            spssSwatchCircle = 4,
            
            spssSwatchDiamond = 5,
            
            spssSwatchTallBox = 6,
            
            spssSwatchTallOval = 7,
            
            spssSwatchTallDiamond = 8,
            
            spssSwatchWideBox = 9,
            
            spssSwatchWideOval = 10,
            
            spssSwatchWideDiamond = 11,
        }
        
        /// <summary>
        /// Twin of SpssPointLabelLocation, numbered locations 0 to 11 then Centered and Auto.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0018
        {
            
            spssPntLblLocation0 = 0,
            
            spssPntLblLocation1 = 1,
            
            spssPntLblLocation2 = 2,
            
            spssPntLblLocation3 = 3,
            
            spssPntLblLocation4 = 4,
            
            spssPntLblLocation5 = 5,
            
            spssPntLblLocation6 = 6,
            
            spssPntLblLocation7 = 7,
            
            spssPntLblLocation8 = 8,
            
            spssPntLblLocation9 = 9,
            
            spssPntLblLocation10 = 10,
            
            spssPntLblLocation11 = 11,
            
            spssPntLblLocationCentered = 12,
            
            spssPntLblLocationAuto = 13,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0019
        {
            
            SpssIGraphBarShapeRectangle = 0,
            
            SpssIGraphBarShapeTriangle = 1,
            
            SpssIGraphBarShapeObelisk = 2,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0020
        {
            
            SpssIGraphBar3DShapeRectangle = 0,
            
            SpssIGraphBar3DShapeCircle = 1,
        }
        
        /// <summary>
        /// Keeps the same FHidden flag as SpssShape2DConst, so both forms stay hidden from type
        /// browsers.
        /// </summary>
        [TypeLibType(TypeLibTypeFlags.FHidden)]
        public enum __MIDL___MIDL_itf_spssgctl_0000_0021
        {
            
            bshp2DRectr = 0,
            
            bshp2DCirc = 1,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0022
        {
            
            spssWhiskerStyleT = 0,
            
            spssWhiskerStyleSerifT = 1,
            
            spssWhiskerStyleI = 2,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0023
        {
            
            spssBarLblLctnIndeterminate = 0,
            
            spssBarLblLctnInsideBase = 1,
            
            spssBarLblLctnOutsideEnd = 2,
            
            spssBarLblLctnInsideEnd = 3,
        }
        
        /// <summary>
        /// Twin of SpssLineInterpolation, including the two names without Line at 9 and 10.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0024
        {
            
            spssLineInterpolationStraight = 0,
            
            spssLineInterpolationLeftStep = 1,
            
            spssLineInterpolationCenterStep = 2,
            
            spssLineInterpolationRightStep = 3,
            
            spssLineInterpolationLeftJump = 4,
            
            spssLineInterpolationCenterJump = 5,
            
            spssLineInterpolationRightJump = 6,
            
            spssLineInterpolationSpline = 7,
            
            spssLineInterpolation3rdOrderLaGrange = 8,
            
            spssInterpolation5thOrderLaGrange = 9,
            
            spssInterpolationUnspecified = 10,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0025
        {
            
            spssLineLabelLocationAboveLeft = 0,
            
            spssLineLabelLocationAbove = 1,
            
            spssLineLabelLocationAboveRight = 2,
            
            spssLineLabelLocationLeft = 3,
            
            spssLineLabelLocationRight = 4,
            
            spssLineLabelLocationBelowLeft = 5,
            
            spssLineLabelLocationBelow = 6,
            
            spssLineLabelLocationBelowRight = 7,
            
            spssLineLabelLocationUnspecified = 8,
        }
        
        public enum __MIDL___MIDL_itf_spssgctl_0000_0026
        {
            
            spssPieSliceDirectClockwise = 0,
            
            spssPieSliceDirectCounterClockwise = 1,
        }
        
        /// <summary>
        /// Like its twin, this enum starts at -1, so its default value is spssAllInside, not
        /// spssAllIndeterminate.
        /// </summary>
        public enum __MIDL___MIDL_itf_spssgctl_0000_0027
        {
            
            spssAllIndeterminate = -1,
            
            spssAllInside = 0,
            
            spssAllOutside = 1,
            
            spssTextInsideNumbersOutside = 2,
            
            spssNumbersInsideTextOutside = 3,
            
            spssAllOutsideJustified = 4,
        }
        
        /// <summary>
        /// Its single bool matches InitializationDone, so a handler of this type can take the event
        /// argument unchanged; ComVisible(false) leaves the delegate out of what COM sees of this
        /// assembly.
        /// </summary>
        [ComVisible(false)]
        public delegate void _DSPSSGCtlEvents_InitializationDoneEventHandler(bool bSuccess);
        
        /// <summary>
        /// Parameterless, matching DataHasDetached.
        /// </summary>
        [ComVisible(false)]
        public delegate void _DSPSSGCtlEvents_DataHasDetachedEventHandler();
        
        /// <summary>
        /// Width then Height, the same order as NewSize; a handler whose parameters are named the
        /// other way round still compiles and still receives Width first.
        /// </summary>
        [ComVisible(false)]
        public delegate void _DSPSSGCtlEvents_NewSizeEventHandler(int Width, int Height);
    }
