-- Pickups ("recolhas"): the kinds of goods, the pickups booked by the clients and their goods lines.
CREATE TABLE tipos_volume (
    tipo smallint PRIMARY KEY CHECK (tipo BETWEEN 0 AND 255),
    descricao text NOT NULL DEFAULT ''
);

CREATE TABLE recolhas (
    id serial PRIMARY KEY,
    cliente text NOT NULL DEFAULT '',
    operador text NOT NULL DEFAULT '',
    tipo smallint NOT NULL DEFAULT 2,          -- Classes.RecolhaTipos: 1 Inicial, 2 Recorrente
    observacoes text NOT NULL DEFAULT '',
    data_pedido timestamp NOT NULL DEFAULT now(),
    data_recolha_pedida timestamp,
    data_recolha_pedida_final timestamp,
    data_recolha_pedida_inicial2 timestamp,    -- the second window, NULL when there is none
    data_recolha_pedida_final2 timestamp,
    morada1 text NOT NULL DEFAULT '',
    codigo_postal text NOT NULL DEFAULT '',
    cidade text NOT NULL DEFAULT '',
    pais text NOT NULL DEFAULT '',
    telefone text NOT NULL DEFAULT '',
    email text NOT NULL DEFAULT '',
    contacto text NOT NULL DEFAULT ''
);

CREATE INDEX recolhas_cliente_data ON recolhas (cliente, data_pedido);

CREATE TABLE recolhas_volumes (
    id serial PRIMARY KEY,
    recolha integer NOT NULL REFERENCES recolhas ON DELETE CASCADE,
    tipo smallint NOT NULL REFERENCES tipos_volume,
    tipo_pacote text NOT NULL DEFAULT '',
    descricao text NOT NULL DEFAULT '',
    volumes smallint NOT NULL DEFAULT 0,
    peso numeric(12,3) NOT NULL DEFAULT 0,         -- kg
    comprimento numeric(12,4) NOT NULL DEFAULT 0,  -- metres
    largura numeric(12,4) NOT NULL DEFAULT 0,
    altura numeric(12,4) NOT NULL DEFAULT 0
);

INSERT INTO tipos_volume (tipo, descricao) VALUES
 (1, 'Mercadoria geral'), (2, 'Documentos'), (3, 'Frágil'), (4, 'Perecíveis'), (5, 'Paletes'), (6, 'Têxteis');
