-- Accounts, their third-party accounts, terms and alerts, and self-registration requests.
CREATE TABLE utilizadores (
    username text PRIMARY KEY,
    password text NOT NULL DEFAULT '',
    nome text NOT NULL DEFAULT '',
    contacto text NOT NULL DEFAULT '',
    telefone text NOT NULL DEFAULT '',
    morada text NOT NULL DEFAULT '',
    codigo_postal text NOT NULL DEFAULT '',
    localidade text NOT NULL DEFAULT '',
    email text NOT NULL DEFAULT '',
    pais text NOT NULL DEFAULT 'PT',
    particular boolean,
    notificacao_sms boolean NOT NULL DEFAULT false,
    notificacao_email boolean NOT NULL DEFAULT false,
    notificacao_telefone boolean NOT NULL DEFAULT false,
    atualizar_dados boolean NOT NULL DEFAULT false,
    hora_limite_recolha time NOT NULL DEFAULT '16:00',
    pagamento_portes integer NOT NULL DEFAULT 1,
    pagamento_despesas_alfandegarias integer NOT NULL DEFAULT 1,
    conta_terceiros text NOT NULL DEFAULT '',
    pagamento_despesas_alfandegarias_conta text NOT NULL DEFAULT '',
    agendamento_entrega boolean NOT NULL DEFAULT false,
    agendamento_recolha boolean NOT NULL DEFAULT false,
    ups_conta text NOT NULL DEFAULT ''
);

CREATE TABLE contas_terceiros (
    username text NOT NULL REFERENCES utilizadores,
    conta text NOT NULL,
    PRIMARY KEY (username, conta)
);

CREATE TABLE termos_alertas (
    versao integer PRIMARY KEY,
    titulo text NOT NULL DEFAULT '',
    descricao text NOT NULL DEFAULT '',
    texto_aceitacao text NOT NULL DEFAULT '',
    forca_aceitacao boolean NOT NULL DEFAULT false
);

CREATE TABLE termos_aceites (
    username text NOT NULL REFERENCES utilizadores,
    versao integer NOT NULL REFERENCES termos_alertas,
    data timestamp NOT NULL DEFAULT now(),
    PRIMARY KEY (username, versao)
);

CREATE TABLE registos (
    id serial PRIMARY KEY,
    nome text NOT NULL DEFAULT '',
    nif text NOT NULL DEFAULT '',
    particular boolean NOT NULL DEFAULT false,
    morada text NOT NULL DEFAULT '',
    codigo_postal text NOT NULL DEFAULT '',
    localidade text NOT NULL DEFAULT '',
    pais text NOT NULL DEFAULT '',
    telefone text NOT NULL DEFAULT '',
    email text NOT NULL DEFAULT '',
    contacto text NOT NULL DEFAULT '',
    data timestamp NOT NULL DEFAULT now()
);

-- The account to sign in with: demo / demo123 (the password is stored as SHA-1, Base64).
INSERT INTO utilizadores (username, password, nome, contacto, telefone, morada, codigo_postal, localidade, email, pais,
    particular, notificacao_email, pagamento_portes, pagamento_despesas_alfandegarias, conta_terceiros,
    agendamento_entrega, agendamento_recolha, ups_conta)
VALUES ('demo', 'y9vkk2zovmMYTZ8uE/wkkjQ3G5o=', 'Loja Demo, Lda.', 'Ana Silva', '212345678', 'Rua das Flores, 10',
    '1000-001', 'Lisboa', 'demo@example.com', 'PT', false, true, 1, 1, 'A1B2C3', true, true, 'Y6W565');

INSERT INTO contas_terceiros (username, conta) VALUES ('demo', 'A1B2C3'), ('demo', 'Y6W565');

INSERT INTO termos_alertas (versao, titulo, descricao, texto_aceitacao, forca_aceitacao) VALUES
 (1, 'Condições gerais de transporte', '<p>As condições gerais de transporte aplicam-se a todos os envios.</p>',
     'Li e aceito as condições gerais de transporte.', true),
 (2, 'Novas regras de embalagem', '<p>A partir de janeiro, cada volume deve levar a etiqueta colada na face maior.</p>',
     'Tomei conhecimento das novas regras.', true);

INSERT INTO termos_aceites (username, versao) VALUES ('demo', 1);
