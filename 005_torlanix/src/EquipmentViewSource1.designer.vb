Friend Class EquipmentViewSource1

End Class
