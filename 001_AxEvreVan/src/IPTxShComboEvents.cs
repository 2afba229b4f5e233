/*
 * Defines plain holder classes, one per combo event, each keeping that event's arguments in public
 * fields that its constructor fills from its parameters of the same names. No behavior lives here
 * beyond storing values.
 */
using System.Windows.Forms;
namespace AxEvreVan
{
public class IPTxShComboEvents_OnBeforeAddItemEvent {
  public EvreVan.IPTxShComboItem aItem;
  /// <summary>
  /// This field is public and writable, so any code holding the object can change it after
  /// construction.
  /// </summary>
  public bool aAllowAdd;
  public IPTxShComboEvents_OnBeforeAddItemEvent(EvreVan.IPTxShComboItem aItem, bool aAllowAdd) {
    this.aItem = aItem;
    this.aAllowAdd = aAllowAdd;
    }
}
public class IPTxShComboEvents_OnDeleteItemEvent {
  public EvreVan.IPTxShComboItem aItem;
  public IPTxShComboEvents_OnDeleteItemEvent(EvreVan.IPTxShComboItem aItem) {
    this.aItem = aItem;
    }
}
/// <summary>
/// The mouse up, move and down classes repeat the same four fields and constructor, so a change to
/// one layout does not reach the others.
/// </summary>
public class IPTxShComboEvents_OnMouseUpEvent {
  public short aButton;
  public short aShift;
  public float ax;
  public float ay;
  public IPTxShComboEvents_OnMouseUpEvent(short aButton, short aShift, float ax, float ay) {
    this.aButton = aButton;
    this.aShift = aShift;
    this.ax = ax;
    this.ay = ay;
    }
}
public class IPTxShComboEvents_OnMouseMoveEvent {
  public short aButton;
  public short aShift;
  public float ax;
  public float ay;
  public IPTxShComboEvents_OnMouseMoveEvent(short aButton, short aShift, float ax, float ay) {
    this.aButton = aButton;
    this.aShift = aShift;
    this.ax = ax;
    this.ay = ay;
    }
}
public class IPTxShComboEvents_OnMouseDownEvent {
  public short aButton;
  public short aShift;
  public float ax;
  public float ay;
  public IPTxShComboEvents_OnMouseDownEvent(short aButton, short aShift, float ax, float ay) {
    this.aButton = aButton;
    this.aShift = aShift;
    this.ax = ax;
    this.ay = ay;
    }
}
public class IPTxShComboEvents_OnKeyPressEvent {
  public short aKeyAscii;
  /// <summary>
  /// The value is stored as passed in, with no range check or conversion.
  /// </summary>
  public IPTxShComboEvents_OnKeyPressEvent(short aKeyAscii) {
    this.aKeyAscii = aKeyAscii;
    }
}
/// <summary>
/// Key up and key down keep the same code-and-shift pair in separate classes.
/// </summary>
public class IPTxShComboEvents_OnKeyUpEvent {
  public short aKeyCode;
  public short aShift;
  public IPTxShComboEvents_OnKeyUpEvent(short aKeyCode, short aShift) {
    this.aKeyCode = aKeyCode;
    this.aShift = aShift;
    }
}
public class IPTxShComboEvents_OnKeyDownEvent {
  public short aKeyCode;
  public short aShift;
  public IPTxShComboEvents_OnKeyDownEvent(short aKeyCode, short aShift) {
    this.aKeyCode = aKeyCode;
    this.aShift = aShift;
    }
}
}
