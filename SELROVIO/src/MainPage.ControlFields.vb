' Declares the controls of a DevExpress Fluent Design form as fields: an accordion menu with its
' elements, the form's title bar control and its bar manager, and a layout control holding a panel
' and two buttons. Each field is WithEvents, so a handler in this class that names one in a
' Handles clause is attached when the field is assigned and moved over when the field is
' reassigned. The fields must therefore be set before those handlers can receive anything.
Partial Class MainPage
    Inherits DevExpress.XtraBars.FluentDesignSystem.FluentDesignForm

    ''' <summary>
    ''' Navigation menu that hosts the AccordionControlElement fields below. An element shows in it
    ''' only after it has been added to the accordion's Elements collection or to a parent element's
    ''' Elements.
    ''' </summary>
    Friend WithEvents MenuControl As DevExpress.XtraBars.Navigation.AccordionControl
    Friend WithEvents Plant As DevExpress.XtraBars.Navigation.AccordionControlElement
    ''' <summary>
    ''' A FluentDesignForm shows this control as its title bar, and the form's title bar items are
    ''' placed on it.
    ''' </summary>
    Friend WithEvents FluentDesignFormControl1 As DevExpress.XtraBars.FluentDesignSystem.FluentDesignFormControl
    ''' <summary>
    ''' Component that manages the bar items used by the Fluent title bar control above.
    ''' </summary>
    Friend WithEvents FluentFormDefaultManager1 As DevExpress.XtraBars.FluentDesignSystem.FluentFormDefaultManager
    Friend WithEvents Tool As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents Usb As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents Project As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnAddPlant As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents ItemKeyboards As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnEV8Z As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnBM1T As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnBM7T As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnCMD As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnVVF As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnVVFP As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnISP As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnATI As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents tbtnAddressBook As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents tbtnGroupManage As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents tBtnReport As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents tbtnPassword As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents tbtnComp As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnNew As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnOpen As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnSave As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents ItemRack As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnDownload As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnReadSystem As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnSdCardWriter As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents ItemModules As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnMZA_VA As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents MZAB_VA As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnMCM_VA As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents btnMIU_VA As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents Import As DevExpress.XtraBars.Navigation.AccordionControlElement
    Friend WithEvents ItemMatrix As DevExpress.XtraBars.Navigation.AccordionControlElement
    ''' <summary>
    ''' Plain container panel. Its children are placed by their own position and docking, not by the
    ''' layout control below.
    ''' </summary>
    Friend WithEvents PanelControlSettings As DevExpress.XtraEditors.PanelControl
    ''' <summary>
    ''' Arranges the controls it owns through layout items grouped under Root.
    ''' </summary>
    Friend WithEvents LayoutControlMainPage As DevExpress.XtraLayout.LayoutControl
    ''' <summary>
    ''' Its Click handler is attached through WithEvents, like that of the button below.
    ''' </summary>
    Friend WithEvents btnDiscardSettings As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSaveSettings As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' Top-level group of LayoutControlMainPage. A layout item or nested group is laid out only
    ''' when it sits somewhere beneath it.
    ''' </summary>
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    ''' <summary>
    ''' A LayoutControlItem wraps exactly one control, giving it a place and caption inside Root.
    ''' </summary>
    Friend WithEvents LayoutControlSettings As DevExpress.XtraLayout.LayoutControlItem
End Class
