''' <summary>
''' Amazon's marketplaces; each name is the domain ending after "www.amazon." with "_" for ".".
''' </summary>
Public Enum Country
    com
    ca
    com_mx
    com_br
    co_uk
    de
    fr
    it
    es
    nl
    [in]
    co_jp
    com_au
    cn
    ae
    sa
    com_tr
    sg
End Enum
