-- Services, where they run, the package types they take, their extras and their prices.
-- Pacote codes are those of tipos_pacote (20_referencia.sql); countries those of paises.
CREATE TABLE servicos (
    servico text PRIMARY KEY,
    nome text NOT NULL DEFAULT '',
    n_volumes_max integer NOT NULL DEFAULT 99,
    cobranca_dinheiro boolean NOT NULL DEFAULT false,
    recolha_entrega boolean NOT NULL DEFAULT false,
    cobranca boolean NOT NULL DEFAULT false,
    entrega_sabado boolean NOT NULL DEFAULT false,
    empresa text NOT NULL DEFAULT '',
    agendamento_entrega boolean NOT NULL DEFAULT false,
    agendamento_recolha boolean NOT NULL DEFAULT false,
    dac boolean NOT NULL DEFAULT false,
    seguro boolean NOT NULL DEFAULT false,
    conversao numeric(10,2) NOT NULL DEFAULT 0,        -- kg per m3
    taxa_combustivel numeric(6,2) NOT NULL DEFAULT 0   -- %
);

CREATE TABLE servicos_pacotes (
    servico text NOT NULL REFERENCES servicos,
    pacote text NOT NULL,
    PRIMARY KEY (servico, pacote)
);

CREATE TABLE servicos_volumes_extra (
    servico text NOT NULL REFERENCES servicos,
    tipo_volume text NOT NULL,
    tipo_volume_nome text NOT NULL DEFAULT '',
    PRIMARY KEY (servico, tipo_volume)
);

CREATE TABLE servicos_rotas (
    servico text NOT NULL REFERENCES servicos,
    pais_origem text NOT NULL,
    pais_destino text NOT NULL,
    PRIMARY KEY (servico, pais_origem, pais_destino)
);

-- The extras a service offers: a fixed value (DAC, EntregaSabado, SaidaSabado, EntregaParticulares)
-- or a percentage of the declared value (COD, Seguro). A service without the row does not offer it.
CREATE TABLE servicos_extras (
    servico text NOT NULL REFERENCES servicos,
    extra text NOT NULL CHECK (extra IN ('COD', 'Seguro', 'DAC', 'EntregaSabado', 'SaidaSabado', 'EntregaParticulares')),
    valor numeric(10,2) NOT NULL DEFAULT 0,
    percentagem boolean NOT NULL DEFAULT false,
    PRIMARY KEY (servico, extra)
);

-- Prices: cliente '' is the general table. The price of a weight is the row with the smallest
-- peso_max that holds it.
CREATE TABLE precos (
    servico text NOT NULL REFERENCES servicos,
    cliente text NOT NULL DEFAULT '',
    pais_destino text NOT NULL,
    peso_max numeric(10,2) NOT NULL,
    valor numeric(10,2) NOT NULL,
    PRIMARY KEY (servico, cliente, pais_destino, peso_max)
);

INSERT INTO servicos (servico, nome, n_volumes_max, cobranca_dinheiro, recolha_entrega, cobranca, entrega_sabado, empresa,
    agendamento_entrega, agendamento_recolha, dac, seguro, conversao, taxa_combustivel) VALUES
 ('N24', 'Nacional 24 Horas', 99, true, true, true, true, '', true, true, true, true, 250, 10),
 ('N48', 'Nacional Económico 48 Horas', 1, false, false, false, false, '', false, false, false, false, 200, 5),
 ('UPSX', 'UPS Express Internacional', 20, false, true, false, false, 'UPS', false, true, false, true, 200, 12.5);

INSERT INTO servicos_rotas (servico, pais_origem, pais_destino) VALUES
 ('N24', 'PT', 'PT'), ('N48', 'PT', 'PT'),
 ('UPSX', 'PT', 'ES'), ('UPSX', 'PT', 'FR'), ('UPSX', 'PT', 'DE'), ('UPSX', 'PT', 'GB'), ('UPSX', 'PT', 'IT'),
 ('UPSX', 'PT', 'US'), ('UPSX', 'PT', 'CA'), ('UPSX', 'ES', 'PT'), ('UPSX', 'FR', 'PT');

INSERT INTO servicos_pacotes (servico, pacote) VALUES
 ('N24', 'caixa'), ('N24', 'ENV'), ('N24', 'LTR'),
 ('N48', 'caixa'),
 ('UPSX', 'caixa'), ('UPSX', 'ENV');

INSERT INTO servicos_volumes_extra (servico, tipo_volume, tipo_volume_nome) VALUES
 ('N24', 'PAL', 'Palete');

INSERT INTO servicos_extras (servico, extra, valor, percentagem) VALUES
 ('N24', 'COD', 2, true), ('N24', 'Seguro', 1, true), ('N24', 'DAC', 3.50, false),
 ('N24', 'EntregaSabado', 10, false), ('N24', 'SaidaSabado', 12, false), ('N24', 'EntregaParticulares', 1.50, false),
 ('N48', 'EntregaParticulares', 1, false),
 ('UPSX', 'Seguro', 1.5, true), ('UPSX', 'EntregaParticulares', 2.50, false);

-- General prices.
INSERT INTO precos (servico, cliente, pais_destino, peso_max, valor) VALUES
 ('N24', '', 'PT', 1, 5.00), ('N24', '', 'PT', 5, 7.50), ('N24', '', 'PT', 10, 10.00), ('N24', '', 'PT', 30, 18.00),
 ('N24', '', 'PT', 100, 45.00),
 ('N48', '', 'PT', 1, 3.50), ('N48', '', 'PT', 5, 5.00), ('N48', '', 'PT', 10, 7.00), ('N48', '', 'PT', 30, 12.00),
 ('UPSX', '', 'ES', 1, 15.00), ('UPSX', '', 'ES', 5, 22.00), ('UPSX', '', 'ES', 20, 40.00), ('UPSX', '', 'ES', 70, 90.00),
 ('UPSX', '', 'FR', 1, 20.00), ('UPSX', '', 'FR', 5, 28.00), ('UPSX', '', 'FR', 20, 50.00), ('UPSX', '', 'FR', 70, 110.00),
 ('UPSX', '', 'DE', 1, 22.00), ('UPSX', '', 'DE', 5, 30.00), ('UPSX', '', 'DE', 20, 55.00), ('UPSX', '', 'DE', 70, 120.00),
 ('UPSX', '', 'GB', 1, 25.00), ('UPSX', '', 'GB', 5, 34.00), ('UPSX', '', 'GB', 20, 60.00), ('UPSX', '', 'GB', 70, 130.00),
 ('UPSX', '', 'IT', 1, 22.00), ('UPSX', '', 'IT', 5, 31.00), ('UPSX', '', 'IT', 20, 56.00), ('UPSX', '', 'IT', 70, 125.00),
 ('UPSX', '', 'US', 1, 45.00), ('UPSX', '', 'US', 5, 70.00), ('UPSX', '', 'US', 20, 140.00), ('UPSX', '', 'US', 70, 320.00),
 ('UPSX', '', 'CA', 1, 48.00), ('UPSX', '', 'CA', 5, 75.00), ('UPSX', '', 'CA', 20, 150.00), ('UPSX', '', 'CA', 70, 340.00),
 ('UPSX', '', 'PT', 1, 15.00), ('UPSX', '', 'PT', 5, 22.00), ('UPSX', '', 'PT', 20, 40.00), ('UPSX', '', 'PT', 70, 90.00);

-- The account demo has its own table for N24.
INSERT INTO precos (servico, cliente, pais_destino, peso_max, valor) VALUES
 ('N24', 'demo', 'PT', 1, 4.00), ('N24', 'demo', 'PT', 5, 6.00), ('N24', 'demo', 'PT', 10, 8.00),
 ('N24', 'demo', 'PT', 30, 15.00), ('N24', 'demo', 'PT', 100, 40.00);
