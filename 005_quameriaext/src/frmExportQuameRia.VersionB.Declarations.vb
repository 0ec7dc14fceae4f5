' Declares the controls and working state of a Windows Forms export dialog as a partial class, so
' other parts of the same class can share these fields. The controls cover a header, login and
' credentials panels, two report sections with JPEG compression and PNG optimization choices and
' size readouts, a progress area, and two context menus. Four private fields hold the form's
' working state. A Dispose override releases the designer's component container before the base
' form is torn down.
#Region "Form: Quameria export"

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

#Region "Definitions & Declarations"

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Plain Friend fields like this one cannot appear in Handles clauses, so any events they need
    ''' must be wired with AddHandler instead.
    ''' </summary>
    Friend HeaderLabel2 As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents fields let methods in any part of this partial class subscribe through Handles
    ''' clauses, and assigning a new control to the field moves those subscriptions to it.
    ''' </summary>
    Friend WithEvents campaignPositionPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents reportProgress1Label As System.Windows.Forms.Label
    Friend WithEvents compression1Picture As System.Windows.Forms.PictureBox
    Friend WithEvents jpegCompression1Combo As System.Windows.Forms.ComboBox
    Friend ReportPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend ProgressLayout As System.Windows.Forms.TableLayoutPanel
    Friend ReportIcon1 As System.Windows.Forms.PictureBox
    Friend LoadingPictureBox As System.Windows.Forms.PictureBox
    Friend ReportThumbnail1 As System.Windows.Forms.PictureBox
    Friend LogoBox As System.Windows.Forms.PictureBox
    Friend ReportTitleLabel1 As System.Windows.Forms.Label
    Friend ReportSizeLabel1 As System.Windows.Forms.Label
    Friend ImageSizeLabel As System.Windows.Forms.Label
    Friend HtmlSizeLabel As System.Windows.Forms.Label
    Friend ReportResultLabel1 As System.Windows.Forms.Label
    Friend CountLabel As System.Windows.Forms.Label
    Friend ReportJpegLabel1 As System.Windows.Forms.Label
    Friend ReportPngLabel1 As System.Windows.Forms.Label
    Friend ReportRefreshLabel1 As System.Windows.Forms.Label
    Friend ReportHtmlSizeLabel1 As System.Windows.Forms.Label
    Friend ReportImagesValueLabel1 As System.Windows.Forms.Label
    Friend ReportHtmlValueLabel1 As System.Windows.Forms.Label
    Friend ReportTotalValueLabel1 As System.Windows.Forms.Label
    Friend CampaignMenu As System.Windows.Forms.ContextMenuStrip
    Friend AutoResponderMenu As System.Windows.Forms.ContextMenuStrip
    Friend LoginStatusLabel1 As System.Windows.Forms.Label
    Friend LoginStatusLabel2 As System.Windows.Forms.Label
    Friend ContentPanel2 As System.Windows.Forms.Panel
    Friend LoginIcon As System.Windows.Forms.PictureBox
    Friend LoginLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend HeaderLayout As System.Windows.Forms.TableLayoutPanel
    Friend LoginImage1 As System.Windows.Forms.PictureBox
    Friend LoginImage2 As System.Windows.Forms.PictureBox
    Friend CredentialsLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend CredentialsImage As System.Windows.Forms.PictureBox
    Friend CredentialsFormPanel As System.Windows.Forms.TableLayoutPanel
    Friend CredentialsHintLabel As System.Windows.Forms.Label
    Friend PasswordPanel As System.Windows.Forms.TableLayoutPanel
    Friend ButtonPanel As System.Windows.Forms.TableLayoutPanel
    Friend FooterLabel2 As System.Windows.Forms.Label
    Friend WithEvents compression2Panel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents reportImagesValue2Label As System.Windows.Forms.Label
    Friend WithEvents reportHtmlSizeValue2Label As System.Windows.Forms.Label
    Friend WithEvents reportTitle2Label As System.Windows.Forms.Label
    Friend WithEvents reportProgress2Label As System.Windows.Forms.Label
    Friend WithEvents compression2Picture As System.Windows.Forms.PictureBox
    Friend WithEvents reportHtmlSize2Label As System.Windows.Forms.Label
    Friend WithEvents reportImages2Label As System.Windows.Forms.Label
    Friend WithEvents reportTotalSize2Label As System.Windows.Forms.Label
    Friend WithEvents reportResult2Label As System.Windows.Forms.Label
    Friend WithEvents reportWeightTitle2Label As System.Windows.Forms.Label
    Friend WithEvents reportSelect2Panel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pngOptimization2Label As System.Windows.Forms.Label
    Friend WithEvents pngOptimization2Combo As System.Windows.Forms.ComboBox
    Friend WithEvents reportIcon2 As System.Windows.Forms.PictureBox
    Friend WithEvents jpegCompression2Label As System.Windows.Forms.Label
    Friend WithEvents reportJpeg2Label As System.Windows.Forms.Label
    Friend WithEvents reportPng2Label As System.Windows.Forms.Label
    Friend WithEvents reportRefresh2Label As System.Windows.Forms.Label
    Friend WithEvents jpgCompression2Trackbar As DoubleBufferedTrackbar

    ''' <summary>
    ''' Nothing here assigns these four fields, so they start as False and Nothing, and code in
    ''' other parts of the class must allow for that until they are set.
    ''' </summary>
    Private _isRightToLeft As Boolean
    Private _selectedMenuCampaign As QuameRiaCampaign
    Private _exportProgress As ExportProgress
    Private ActiveJob As ExportItem

#End Region

#Region "Form events"

    ''' <summary>
    ''' With Just My Code enabled, the debugger steps over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on the explicit disposal path, when disposing is
            ' True, and only if the designer created one; when called during finalization, managed
            ' objects are left alone.
            If disposing AndAlso Not _components Is Nothing Then
                _components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form still releases its handle and child controls
            ' even if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class

#End Region
