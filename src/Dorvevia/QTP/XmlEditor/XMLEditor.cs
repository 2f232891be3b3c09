/*
 * Defines cancelable event data for the XML editor's tag items, plus an exception that carries an
 * editor error code and a cell validator. EditorNodesEventArgs keeps its items in an ArrayList.
 * The check and attribute variants are each built from one item through the base constructor and
 * add a new check state or attribute details. Because the base is CancelEventArgs, handlers can
 * also set Cancel.
 */
using System;
using System.Resources;


using XMLDataIfsLib;

using XMLExtendedDataIfsLib;
using System.Windows.Forms;

using System.Collections;
using Infragistics.Win.UltraWinTree;


using QTParamCtlLib;
using ExposeInterfacesLib;
using System.Collections.Generic;
using System.Security.AccessControl;

namespace Dorvevia.QTP.XmlEditor
{    
  /// <summary>
  /// Cancelable event data that carries one or more tag items of the editor.
  /// </summary>
  public class EditorNodesEventArgs : System.ComponentModel.CancelEventArgs
  {
    protected ArrayList m_oTagArray; 
    
    /// <summary>
    /// Wraps one item in a one-slot list, so ItemData returns it and Count is 1, even when pTagData
    /// is null.
    /// </summary>
    public EditorNodesEventArgs(IXMLTagData pTagData)
    {
      m_oTagArray = new ArrayList(1);
      m_oTagArray.Add(pTagData);
    }

    public EditorNodesEventArgs(System.Collections.ICollection oTagCol)
    {
      // Copies the collection's elements into a new list, so later changes to oTagCol are not seen
      // here; a null collection makes ArrayList throw.
      m_oTagArray = new ArrayList(oTagCol);
    }

    /// <summary>
    /// Only reserves capacity: the list starts empty, so ItemData is null and Count is 0 until
    /// items are added through AllItems.
    /// </summary>
    public EditorNodesEventArgs(int iCapacity)
    {
        m_oTagArray = new ArrayList(iCapacity);
    }

    public EditorNodesEventArgs()
    {
        m_oTagArray = new ArrayList();
    }

    /// <summary>
    /// Returns the first item cast to IXMLTagData, or null when the list is empty; any further
    /// items are reached only through AllItems.
    /// </summary>
    public IXMLTagData ItemData
    {
      get
      {
          if (m_oTagArray.Count > 0)
            return (IXMLTagData)m_oTagArray[0];
          else
            return null;
      }
    }
    
    /// <summary>
    /// Hands out the live list rather than a copy, so a handler that adds or removes items changes
    /// what the raiser sees afterwards.
    /// </summary>
    public ArrayList AllItems
    {
        get {return m_oTagArray;}
    }

    public int Count
    {
        get 
        {
            if (m_oTagArray == null)
                return 0;
            else
                return m_oTagArray.Count;
        }
    }
  }
  
  public class EditorCheckEventArgs : EditorNodesEventArgs
  {
    protected bool m_bCheckState;
    
    public bool NewState
    {
      set {m_bCheckState = value;}
      get {return m_bCheckState;}
    }

    
    public EditorCheckEventArgs(IXMLTagData oItemData, bool bState) : base(oItemData)
    {
      m_bCheckState = bState;
    }
  }
  
  public class EditorAttributeEventArgs : EditorNodesEventArgs
  {
    protected string m_sAttrName;
    protected string m_sAttrVal;
    protected bool m_bAttrChecked;
    protected int  m_iAttrIndex;
    
    public string AttributeName
    {
      set {m_sAttrName = value;}
      get {return m_sAttrName;}
    }
    
    public string AttributeValue
    {
      set {m_sAttrVal = value;}
      get {return m_sAttrVal;}
    }
    
    public bool IsAttributeChecked
    {
      set {m_bAttrChecked = value;}
      get {return m_bAttrChecked;}
    }
    
    public int AttributeIndex
    {
      set { m_iAttrIndex = value; }
      get { return m_iAttrIndex; }
    }
    
    public EditorAttributeEventArgs(IXMLTagData oItemData, int AttrIndex, string AttrName, string AttrVal, bool isChecked)
     : base(oItemData)
    {
      m_iAttrIndex = AttrIndex;
      m_sAttrName = AttrName;
      m_sAttrVal = AttrVal;
      m_bAttrChecked = isChecked;
    }
  }


  // a class for handling exceptions that can happen in the xml editor
  class XmlEditorException : Exception
  {
    /// <summary>
    /// Holds the editor error code, so a catch site can tell which failure occurred.
    /// </summary>
    internal eEditorErrors Error;

    internal XmlEditorException(eEditorErrors e)
    {
      this.Error = e;
    }
  }
  #region cell validator

  class XmlEditorCellValidator : QTParamCtlLib.IValidateValue
  {

    public void Validate(ref QTParamCtlLib.CellValidationInfo pCellValidationInfo)
    {
    }
  }
  #endregion

}
