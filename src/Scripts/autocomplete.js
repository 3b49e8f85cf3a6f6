// EnderecoAutoComplete(nameSelector, idSelector): as the name is typed, offers the user's contacts whose name
// contains it (from enderecos.ashx?q=, beside the page); choosing one puts its id into the id field and posts
// that field back, so that its TextChanged fills the address. Events are delegated from the document, so they
// survive the UpdatePanel's refreshes; a second call for the same name field does nothing.
function EnderecoAutoComplete(nameSelector, idSelector) {
    var ativos = EnderecoAutoComplete.ativos = EnderecoAutoComplete.ativos || {};
    if (ativos[nameSelector]) return;
    ativos[nameSelector] = true;

    var lista = $('<ul class="autocomplete"></ul>').hide().appendTo('body').css({
        position: 'absolute', margin: 0, padding: '2px 0', listStyle: 'none', cursor: 'pointer',
        background: '#fff', border: '1px solid #999', zIndex: 1000 });
    var pedido = null;

    function fechar() { lista.hide().empty(); }

    $(document).on('keyup', nameSelector, function (e) {
        var caixa = $(this), texto = $.trim(caixa.val());
        if (e.which === 27 || texto.length < 2) { fechar(); return; }
        if (pedido) pedido.abort();
        pedido = $.getJSON('enderecos.ashx', { q: texto }, function (contactos) {
            lista.empty();
            $.each(contactos, function (i, c) {
                $('<li></li>').text(c.Nome + (c.Cidade ? ' (' + c.Cidade + ')' : ''))
                    .attr('data-id', c.ID_Endereco).appendTo(lista);
            });
            if (contactos.length === 0) { fechar(); return; }
            var pos = caixa.offset();
            lista.css({ left: pos.left, top: pos.top + caixa.outerHeight() }).show();
        });
    });
    $(document).on('blur', nameSelector, fechar);

    // mousedown (not click) so that it runs before the name field's blur closes the list
    lista.on('mousedown', 'li', function (e) {
        e.preventDefault();
        var campo = $(idSelector);
        campo.val($(this).attr('data-id'));
        fechar();
        __doPostBack(campo.attr('name'), '');
    });
}
