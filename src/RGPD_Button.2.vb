Public Partial Class RGPD_Button

End Class
