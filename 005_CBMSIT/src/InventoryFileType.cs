/*
 * Two kinds of inventory file: a plain inventory or an initialized one.
 */
namespace CBMSIT
{
    public enum InventoryFileType
    {
        Inventory,
        InitializedInventory
    }
}
