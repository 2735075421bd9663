' Constructs and disposes this form's partial class. It sets up the per-form part, pad and history
' state, plus clipboard pad storage shared across forms. It loads the default caption and a prefix
' string from resources. The constructor runs InitializeComponent, and Dispose releases the
' designer components before the base form.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Text

Namespace Selrorio
Partial Public Class FootPrintForm
    Inherits System.Windows.Forms.Form

    Public partObj As New partObjectClass
    Public pad As New PadClass

    ''' <summary>
    ''' Shared, so every FootPrintForm instance in the process reads and writes one clipboard pad
    ''' collection.
    ''' </summary>
    Public Shared clipBoardPadArray As New PadArrayListClass

    Friend Shared _clipBoardPad As New PadClass

    Private _historyList As New System.Collections.ArrayList
    Private _defaultCaption As String = PartLayout.ResourceStrings.GetString(33873)
    Private _initialized As Boolean = True

    Public inductorPrefix As Single = 0.001
    Public inductorPrefixString As String = PartLayout.ResourceStrings.GetString(21489)

    Private _partType As FootPrintForm.PartTypeEnum = FootPrintForm.PartTypeEnum.Device

    Public Sub New()
        MyBase.New()
        ' 该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
#Region " 释放非托管资源。"
    ' 窗体重写 dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            If disposing Then
                If _components IsNot Nothing Then
                    ' 释放此组件（如果有）
                    _components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

End Class
End Namespace
