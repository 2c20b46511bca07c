' User control that holds several ContainerGroupBox pages and shows one of them at a time, like
' tabs without headers. Setting ActiveContainerGroupBox makes the chosen page visible and brings
' it to the front. The nested designer offers a verb that creates a uniquely named page, docks it
' to fill the control and makes it active.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

<Designer(GetType(GroupBoxControl.GroupBoxControlDesigner))> _
Public Class GroupBoxControl
  Inherits System.Windows.Forms.UserControl

  Private mActiveContainerGroupBox As ContainerGroupBox

  <Category("_ Properties"), _
  Description("The active ContainerGroupBox")> _
    Public Property ActiveContainerGroupBox() As ContainerGroupBox
    Get
      Return mActiveContainerGroupBox
    End Get
    Set(ByVal Value As ContainerGroupBox)

      ' Assigning Nothing is ignored and leaves the current page unchanged.
      If Not Value Is Nothing Then

        Dim c As System.Windows.Forms.Control

        ' At run time every child, including the chosen one, is hidden first and then only the
        ' chosen page is shown. In the designer all pages stay visible and the chosen one is just
        ' raised to the top.
        If Not DesignMode Then
          For Each c In Controls
            c.Visible = False
          Next
        End If

        mActiveContainerGroupBox = Value
        mActiveContainerGroupBox.Visible = True
        mActiveContainerGroupBox.BringToFront()

      End If

    End Set
  End Property

  Public Class GroupBoxControlDesigner
    Inherits ControlDesigner

    Private mDesignerHost As IDesignerHost
    Private mVerbs As New DesignerVerbCollection
    Private mGroupBoxControl As GroupBoxControl

    Public Sub New()
      mVerbs.Add(New DesignerVerb("Add ContainerGroupBox", AddressOf OnAddItem))
    End Sub

    Function GetNewItemName() As String
      Dim iCount As Integer = 1
      Dim sName As String
      Dim exists As Boolean
      ' Tries containerGroupBox1, containerGroupBox2 and so on until the designer knows no
      ' reference by that name. For example, with 1 and 2 taken, it returns containerGroupBox3.
      Dim refSvc As IReferenceService = CType(GetService(GetType(IReferenceService)), IReferenceService)
      Do
        sName = "containerGroupBox" & iCount.ToString
        exists = (refSvc.GetReference(sName) IsNot Nothing)
        iCount += 1
      Loop While (exists)
      Return sName
    End Function

    Sub OnAddItem(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim sName As String = GetNewItemName()
      ' CreateComponent registers the box with the designer host under that name, so it gets a
      ' site and becomes a component of the form.
      Dim containerGB As ContainerGroupBox =
        CType(mDesignerHost.CreateComponent(GetType(ContainerGroupBox), sName), ContainerGroupBox)
      containerGB.FlatStyle = FlatStyle.System
      ' Fill makes every page cover the whole control, so only the front page is seen.
      containerGB.Dock = DockStyle.Fill
      mGroupBoxControl.Controls.Add(containerGB)
      mGroupBoxControl.ActiveContainerGroupBox = containerGB

    End Sub

    'form designer provides host when designer is loaded
    Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
      MyBase.Initialize(component)
      ' For any other control both fields stay Nothing, yet OnAddItem uses both.
      If TypeOf Control Is GroupBoxControl Then
        mGroupBoxControl = CType(Control, GroupBoxControl)
        mDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
      End If
    End Sub

    'provide verbs collection for customization actions
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
      Get
        ' The same collection built in the constructor, holding one verb, is returned each time.
        Return mVerbs
      End Get
    End Property

  End Class

  Public Class ContainerGroupBox
    Inherits GroupBox

    Sub New()
      MyBase.New()
      ' DesignMode is still False here because no site exists yet, so each new page starts hidden.
      Visible = DesignMode
    End Sub
  End Class

End Class
