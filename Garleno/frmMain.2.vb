Imports MidaTo
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Each field is declared WithEvents, so any Handles clause that names it in another part of
    ''' this partial class depends on this exact name. Renaming or removing a field breaks that
    ''' handler at compile time.
    ''' </summary>
    Friend WithEvents _frmMain_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents sbMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar

    Friend WithEvents tcMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    ''' <summary>
    ''' Controls placed on the shared controls page are shown on every tab of tcMain. Anything that
    ''' should appear on a single tab belongs on that tab's own page control.
    ''' </summary>
    Friend WithEvents tpMainShared As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tpMainMain As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlMainBottom As System.Windows.Forms.Panel
    Friend WithEvents chkMainShowNotSupported As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents tpMainTerminal As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents txtTerminal As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents tpMainTroubleCodes As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlTroubleCodesLeft As System.Windows.Forms.Panel
    Friend WithEvents picTroubleCodesMIL As System.Windows.Forms.PictureBox
    Friend WithEvents lblTroubleCodesDTCCount As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTroubleCodesDTCCount As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlTroubleCodesFill As System.Windows.Forms.Panel
    Friend WithEvents txtTroubleCodesPendingDTCCount As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblTroubleCodesPendingDTCCount As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents spltTroubleCodes As System.Windows.Forms.SplitContainer
    Friend WithEvents gbTroubleCodesDTCs As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents gbTroubleCodesPendingDTCs As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents btnTroubleCodesDTCRefresh As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnTroubleCodesDTCClear As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnTroubleCodesPendingDTCRefresh As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grdTroubleCodesCurrent As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents grdTroubleCodesPending As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents tpMainFreezeFrame As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    ''' <summary>
    ''' The gauge and chart fields use the Dundas types rather than Infragistics ones, so their
    ''' events and properties follow the Dundas API.
    ''' </summary>
    Friend WithEvents gcMainCounter As Dundas.Gauges.WinControl.GaugeContainer
    Friend WithEvents grdFreezeFrame As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblFreezeFrameNumber As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents neFreezeFrameNo As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblFreezeFrameDTCFault As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents tpMainTesting As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnTestingRefresh As Infragistics.Win.Misc.UltraButton
    Friend WithEvents spltTesting As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlTestingBottom As System.Windows.Forms.Panel
    Friend WithEvents grdTestingContinuous As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents grdTestingNonContinuous As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblTestingOBDType As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTestingOBDTypeLabel As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkMainAllSupported As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents tpMainGauges As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraToolTipManager1 As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Friend WithEvents pnlFreezeFrameTop As System.Windows.Forms.Panel
    Friend WithEvents AppStylistRuntime1 As Infragistics.Win.AppStyling.Runtime.AppStylistRuntime
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboMonitorStatus As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents tpMainQuarterMile As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents picQuarterMile As System.Windows.Forms.PictureBox
    Friend WithEvents gcQuarterMileSpeed As Dundas.Gauges.WinControl.GaugeContainer
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblQuarterMileCurrentSpeed As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblQuarterMile4Speed As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblQuarterMile4Time As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblQuarterMile8Speed As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblQuarterMile8Time As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblQuarterMile60Time As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnQuarterMileStart As Infragistics.Win.Misc.UltraButton
    Friend WithEvents gcQuarterMileTime As Dundas.Gauges.WinControl.GaugeContainer
    Friend WithEvents tpMainCharts As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tpMainDyno As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents DynoChart As Dundas.Charting.WinControl.Chart
    Friend WithEvents cboDynoWeightMeasurement As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents neDynoWeight As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDynoWheelDiameter As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDynoAspectRatio As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDynoTireWidth As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblDynoHorsepower As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel13 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnDynoStart As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblDynoTorque As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents gbQuarterMileTimes As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents tpMainDataLog As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnDataLogSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents gbDynoData As Infragistics.Win.Misc.UltraGroupBox
#End Region

End Class
