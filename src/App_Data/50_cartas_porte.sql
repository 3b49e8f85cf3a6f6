-- Consignment notes ("cartas de porte"), their packages, their tracking history, and the extra warnings the
-- wizard shows. The columns of cartas_porte after the first ones are the fields of Classes.clsCartas_Porte,
-- each named as the property in lower case (BLL.bllCartas_Porte maps them by that rule).
CREATE TABLE cartas_porte (
    id uuid PRIMARY KEY DEFAULT gen_random_uuid(),
    carta_porte integer NOT NULL,                 -- the number, within the series
    serie text NOT NULL DEFAULT '',               -- the year
    validacao text NOT NULL DEFAULT '',           -- two-digit check number
    estado text NOT NULL DEFAULT 'Aberta',        -- Aberta, Fechada, Anulada
    data timestamp NOT NULL DEFAULT now(),
    data_fecho timestamp,
    cliente text NOT NULL DEFAULT '',
    utilizador text NOT NULL DEFAULT '',
    prova_entrega text NOT NULL DEFAULT '',       -- URL of the proof of delivery, when there is one
    dac text NOT NULL DEFAULT '',                 -- URL of the DAC document, when there is one
    total_pacotes integer NOT NULL DEFAULT 0,
    de text NOT NULL DEFAULT '',
    nomeremetente text NOT NULL DEFAULT '',
    telefoneremetente text NOT NULL DEFAULT '',
    morada1remetente text NOT NULL DEFAULT '',
    morada2remetente text NOT NULL DEFAULT '',
    paisremetente text NOT NULL DEFAULT '',
    codigopostalremetente text NOT NULL DEFAULT '',
    cidaderemetente text NOT NULL DEFAULT '',
    emailremetente text NOT NULL DEFAULT '',
    usa_estadoremetente text NOT NULL DEFAULT '',
    para text NOT NULL DEFAULT '',
    nomedestinatario text NOT NULL DEFAULT '',
    telefonedestinatario text NOT NULL DEFAULT '',
    morada1destinatario text NOT NULL DEFAULT '',
    morada2destinatario text NOT NULL DEFAULT '',
    paisdestinatario text NOT NULL DEFAULT '',
    codigopostaldestinatario text NOT NULL DEFAULT '',
    cidadedestinatario text NOT NULL DEFAULT '',
    emaildestinatario text NOT NULL DEFAULT '',
    usa_estadodestinatario text NOT NULL DEFAULT '',
    servico text NOT NULL DEFAULT '',
    tipo_destinatario text NOT NULL DEFAULT '',
    contra_reembolso boolean NOT NULL DEFAULT false,
    valor numeric(14,2) NOT NULL DEFAULT 0,
    referenciacliente text NOT NULL DEFAULT '',
    empresa_externa text NOT NULL DEFAULT '',
    num_carta_porte_ext text NOT NULL DEFAULT '',
    servico_ext text NOT NULL DEFAULT '',
    tipo_pacote text NOT NULL DEFAULT '',
    pedido_documento_observacoes text NOT NULL DEFAULT '',
    pedido_documento boolean NOT NULL DEFAULT false,
    seguro boolean NOT NULL DEFAULT false,
    valor_mercadoria numeric(14,2) NOT NULL DEFAULT 0,
    forma_irregular boolean NOT NULL DEFAULT false,
    recolha_entrega boolean NOT NULL DEFAULT false,
    recolha_pacotes smallint NOT NULL DEFAULT 0,
    entregasabado boolean NOT NULL DEFAULT false,
    contaterceiros text NOT NULL DEFAULT '',
    pagamentodespesasalfandegariasconta text NOT NULL DEFAULT '',
    pagamentoportes integer NOT NULL DEFAULT 1,
    pagamentodespesasalfandegarias integer NOT NULL DEFAULT 1,
    dataentregainicial timestamp,
    dataentregafinal timestamp,
    cartaporterecolha boolean NOT NULL DEFAULT false,
    data_recolha timestamp,
    datarecolhafinal timestamp,
    datarecolhainicial2 timestamp,
    datarecolhafinal2 timestamp,
    cobrancadinheiro boolean NOT NULL DEFAULT false,
    codigoat text NOT NULL DEFAULT '',
    relacao numeric(14,4) NOT NULL DEFAULT 0,
    taxa_combustivel numeric(14,4) NOT NULL DEFAULT 0,
    paga_observacoes text NOT NULL DEFAULT '',
    total_kgs numeric(14,3) NOT NULL DEFAULT 0,
    UNIQUE (serie, carta_porte)
);
CREATE INDEX cartas_porte_utilizador ON cartas_porte (utilizador, estado);
CREATE INDEX cartas_porte_cliente ON cartas_porte (cliente, estado);

-- Packages of a note; dimensions in metres.
CREATE TABLE cp_pacotes (
    id serial PRIMARY KEY,
    cp_id uuid NOT NULL REFERENCES cartas_porte ON DELETE CASCADE,
    id_pacote integer NOT NULL DEFAULT 0,
    tipo_pacote text NOT NULL DEFAULT '',
    descricao text NOT NULL DEFAULT '',
    peso numeric(12,3) NOT NULL DEFAULT 0,
    altura numeric(12,4) NOT NULL DEFAULT 0,
    largura numeric(12,4) NOT NULL DEFAULT 0,
    comprimento numeric(12,4) NOT NULL DEFAULT 0
);
CREATE INDEX cp_pacotes_cp ON cp_pacotes (cp_id);

-- Tracking history of a note.
CREATE TABLE cp_estados (
    id serial PRIMARY KEY,
    cp_id uuid NOT NULL REFERENCES cartas_porte ON DELETE CASCADE,
    data timestamp NOT NULL DEFAULT now(),
    estado text NOT NULL DEFAULT '',
    descricao text NOT NULL DEFAULT ''
);
CREATE INDEX cp_estados_cp ON cp_estados (cp_id, data);

-- Extra warnings shown by the wizard; an empty column matches anything.
CREATE TABLE avisos_extras (
    id serial PRIMARY KEY,
    servico text NOT NULL DEFAULT '',
    pais_origem text NOT NULL DEFAULT '',
    pais_destino text NOT NULL DEFAULT '',
    cp_prefixo text NOT NULL DEFAULT '',          -- prefix of the destination postal code
    tipo_pacote text NOT NULL DEFAULT '',
    texto text NOT NULL DEFAULT ''
);

INSERT INTO avisos_extras (servico, pais_origem, pais_destino, cp_prefixo, tipo_pacote, texto) VALUES
 ('', 'PT', 'PT', '9', '', 'Envios para as Regiões Autónomas podem demorar mais 2 a 3 dias úteis e exigem o código AT da fatura.');

-- Demo notes of the account "demo", in the series of this year: three open, one closed yesterday.
-- validacao = 10 + (number * 7 + year) mod 90, as BLL.bllCartas_Porte.Inserir computes it.
INSERT INTO cartas_porte (carta_porte, serie, validacao, estado, data, data_fecho, cliente, utilizador,
    total_pacotes, de, nomeremetente, telefoneremetente, morada1remetente, paisremetente, codigopostalremetente,
    cidaderemetente, emailremetente, para, nomedestinatario, telefonedestinatario, morada1destinatario,
    paisdestinatario, codigopostaldestinatario, cidadedestinatario, emaildestinatario, servico, tipo_destinatario,
    referenciacliente, tipo_pacote, pagamentoportes, pagamentodespesasalfandegarias, total_kgs)
SELECT n.num, to_char(now(), 'YYYY'),
       (10 + (n.num * 7 + extract(year FROM now())::int) % 90)::text,
       n.estado, n.data, n.fecho, 'demo', 'demo',
       n.pacotes, 'Loja Demo, Lda.', 'Ana Silva', '212345678', 'Rua das Flores, 10', 'PT', '1000-001', 'Lisboa',
       'demo@example.com', n.para, n.nome, n.tel, n.morada, 'PT', n.cp, n.cidade, '', n.servico, n.tipo_dest,
       n.ref, 'caixa', 1, 1, n.kgs
FROM (VALUES
  (1, 'Fechada', now() - interval '1 day', now() - interval '1 day' + interval '2 hours', 1,
      'Papelaria Central', 'Rui Costa', '222000111', 'Avenida dos Aliados, 50', '4000-064', 'Porto', 'N24', 'E', 'ENC-1001', 2.500),
  (2, 'Aberta', now() - interval '2 hours', NULL::timestamp, 2,
      'Farmácia Moderna', 'Marta Reis', '239000222', 'Rua Ferreira Borges, 12', '3000-180', 'Coimbra', 'N24', 'E', 'ENC-1002', 7.000),
  (3, 'Aberta', now() - interval '1 hour', NULL::timestamp, 1,
      'João Pereira', 'João Pereira', '912345678', 'Rua de Santa Catarina, 200', '4000-447', 'Porto', 'N48', 'P', 'ENC-1003', 1.200),
  (4, 'Aberta', now() - interval '30 minutes', NULL::timestamp, 1,
      'Livraria do Largo', 'Carla Matos', '266000333', 'Largo do Giraldo, 3', '7000-508', 'Évora', 'N24', 'E', 'ENC-1004', 4.750)
) AS n(num, estado, data, fecho, pacotes, para, nome, tel, morada, cp, cidade, servico, tipo_dest, ref, kgs);

INSERT INTO cp_pacotes (cp_id, id_pacote, tipo_pacote, descricao, peso, altura, largura, comprimento)
SELECT c.id, p.i, 'caixa', p.descricao, p.peso, p.a, p.l, p.c
FROM cartas_porte c
JOIN (VALUES
  (1, 1, 'Material de escritório', 2.500, 0.20, 0.30, 0.40),
  (2, 1, 'Medicamentos', 3.000, 0.25, 0.25, 0.35),
  (2, 2, 'Medicamentos', 4.000, 0.30, 0.30, 0.40),
  (3, 1, 'Livros', 1.200, 0.10, 0.25, 0.30),
  (4, 1, 'Livros', 4.750, 0.30, 0.30, 0.30)
) AS p(num, i, descricao, peso, a, l, c) ON p.num = c.carta_porte
WHERE c.utilizador = 'demo' AND c.serie = to_char(now(), 'YYYY');

INSERT INTO cp_estados (cp_id, data, estado, descricao)
SELECT id, data, 'Aberta', 'Carta de porte criada' FROM cartas_porte WHERE utilizador = 'demo';
INSERT INTO cp_estados (cp_id, data, estado, descricao)
SELECT id, data_fecho, 'Fechada', 'Fecho do dia: aguarda recolha' FROM cartas_porte
WHERE utilizador = 'demo' AND estado = 'Fechada';
INSERT INTO cp_estados (cp_id, data, estado, descricao)
SELECT id, data_fecho + interval '3 hours', 'Em trânsito', 'Recolhido pelo estafeta' FROM cartas_porte
WHERE utilizador = 'demo' AND estado = 'Fechada';
-- The closed demo note has its proof of delivery online.
UPDATE cartas_porte SET prova_entrega = 'https://www.example.com/prova-entrega/' || validacao || '-' || serie || '-' || carta_porte
WHERE utilizador = 'demo' AND estado = 'Fechada';
